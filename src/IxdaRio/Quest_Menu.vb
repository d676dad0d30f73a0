' Keeps the player's quest list in a shared list of Quest records, adds new quests (fixed tutorial
' entries, random SOS and planet-finding jobs, and story offers chosen by
' PlayerSettings.StoryProg) and shows them as a scrolling panel. HandleInput opens and closes the
' panel with Q or Escape by switching this screen between Special and Active and freezing or
' resuming the other screens. Update, throttled to one pass per 10 ms or more, tests each quest
' against the player's location and the open screens, pays its reward, removes it and writes the
' list through SaveQ. Samples, RNGQ and LoadQ build records through SLcreate, and LoadQ reads back
' exactly the delimited text that SaveQ writes.
Imports System.IO
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input
Namespace IxdaRio
Public Class Quest_Menu : Inherits BaseScreen

    ''' <summary>
    ''' Recomputed on every Update pass: True while at least one quest in Items has RewardNam "DiQ",
    ''' which is the tag all the Samples tutorial quests carry.
    ''' </summary>
    Public Shared DIIQ As Boolean = True
    ''' <summary>
    ''' HandleInput ignores every key while this is False, so the panel can be neither scrolled nor
    ''' opened.
    ''' </summary>
    Public Shared ingame As Boolean = False
    ''' <summary>
    ''' Raised by 100 for each quest completed and lowered by 1 on each Update pass while it is not
    ''' negative. When it reaches 1, SaveQ runs a second time. Example: from 0, a completion makes
    ''' it 100 and the same pass lowers it to 99; 98 passes later it hits 1 and the list is saved
    ''' again. It then falls to 0 and -1 and stops there.
    ''' </summary>
    Public Shared completequest As Integer = 0
    ''' <summary>
    ''' Milliseconds gathered since Update last did its work. The body runs only after more than 10
    ''' ms have built up, and the value is then set back to 0, so any time past 10 ms is dropped.
    ''' </summary>
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Index of the highlighted quest. Draw also treats it as the first visible row, so it is both
    ''' the cursor and the scroll offset. HandleInput keeps it within 0 to Items.Count - 1.
    ''' </summary>
    Dim selecteditem As Integer = 0
    ''' <summary>
    ''' Left edge in pixels of the panel frame and of every quest row that Draw places.
    ''' </summary>
    Dim posx As Integer = 490
    Public Sub New()
        Name = "Quest Menu"
        ' The screen starts in Special. The Q key moves it to Active when the panel opens and back
        ' to Special when it closes, and HandleInput uses Active to mean the panel is showing.
        State = ScreenState.Special
    End Sub
    ''' <summary>
    ''' Shared by every instance and by the shared methods. Its order sets the order of display, the
    ''' order of completion checks and the order of lines in the save file.
    ''' </summary>
    Public Shared Items As New List(Of Quest)
    ''' <summary>
    ''' Adds the nine starting tutorial quests, all tagged "DiQ" so that Update counts them as story
    ''' quests. Objective 5 asks for a "Body, Star" visit, 1 asks for that body with the city view
    ''' open, and 2 asks for a screen or tab to be opened. Calling it twice adds the set twice.
    ''' </summary>
    Public Shared Sub Samples()
        Items.Add(SLcreate("Go to the Moon", "A tutorial quest, try to get it done before the decade ends?", 5, -1, 0, "Moon, Sun", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Visit a dark Asteroid", "Is it a dwarf planet?", 5, -1, 0, "Ceres, Sun", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Find the Ninth planet", "Just ignore Dr.Neil deGrasse Tyson", 5, -1, 0, "Pluto, Sun", "N/a", 0, 100, 0, "DiQ"))
        ' This is the only sample quest with a Goal other than -1 and a money reward below 100.
        ' Its objective 1 is completed by the CityView test in Update, not by the plain visit
        ' test.
        Items.Add(SLcreate("Visit a City", "What's the point of travelling the universe if you can't go home?", 1, 10000, 0, "Earth, Sun", "N/a", 0, 20, 0, "DiQ"))
        Items.Add(SLcreate("Open your Tablet", "Your mobile device full of useful apps for your journey (Press L).", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Open the Help Tab", "A tab for when you forget how to pilot.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Open the Guide Tab", "A tab full of useful hints.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Save your game!", "Visit the Trade Centre to save the game.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Call back to Houston", "Report back to Earth.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
    End Sub
    ''' <summary>
    ''' Appends one random quest of the kind named by type. Only "SOS" and "Destination" add
    ''' anything. The other listed names fall through and leave Items unchanged, as does any unknown
    ''' string.
    ''' </summary>
    Public Shared Sub RNGQ(ByVal type As String, Optional ByVal ali As Integer = -1)
        Select Case type
            Case "SOS"
                Dim type2 As Integer
                ' Passing ali forces a variant. The default of -1 lets RNG.Free pick one.
                If ali = -1 Then
                    type2 = RNG.Free(0, 5)
                Else
                    type2 = ali
                End If
                ' Each variant sets Goal to 20 plus the variant number. Update completes an
                ' objective-0 quest when WreckedShip.alientype + 20 equals Goal, so variant 3
                ' (Goal 23) needs alientype 3. Dividing a money roll by 10 gives one decimal
                ' place, for example a roll of 12345 becomes a reward of 1234.5.
                Select Case type2
                    Case 0
                        Items.Add(SLcreate("Help we are under attack!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 20, 0, "A Human Ship?", "N/a", 0, RNG.Free(1000, 30000) / 10, 0, "RnQ"))
                    Case 1
                        ' The reward is fixed at 0, so completing this SOS pays nothing even
                        ' though it is a money reward.
                        Items.Add(SLcreate("CRITICAL ERROR!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 21, 0, "A Skia Ship", "N/a", 0, 0, 0, "RnQ"))
                    Case 2
                        ' This is the only SOS variant that pays ore: RewardType 1 adds the reward
                        ' to PlayerSettings.Ores(8) on completion, and "Shiny Stone" is only the
                        ' text Draw shows beside the amount.
                        Items.Add(SLcreate("Invasion! Attacking us!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 22, 0, "A Djelv Ship", "N/a", 1, RNG.Free(10, 50), 8, "Shiny Stone"))
                    Case 3
                        Items.Add(SLcreate("We did not expect this outcome!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 23, 0, "A Ourti Ship", "N/a", 0, RNG.Free(100, 3000) / 10, 0, "RnQ"))
                    Case 4
                        Items.Add(SLcreate("Please! We require your assistance as we are under attack!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 24, 0, "A Blob Ship", "N/a", 0, RNG.Free(10000, 300000) / 10, 0, "RnQ"))
                    Case 5
                        Items.Add(SLcreate("--------", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 25, 0, "A Silunyet Ship", "N/a", 0, RNG.Free(1000, 30000) / 10, 0, "RnQ"))
                End Select
            Case "Artifact"
            Case "Liberate"
            Case "Hitch Hiker"
            Case "Lost Item"
            ' Picks a star index between 1 and Locations.Length - 10 and keeps rerolling until
            ' that star has more than one planet and a Size below 40. The starting roll is always
            ' replaced, because the Do body runs before the test.
            Case "Destination"
                Dim r As New Point(RNG.Free(1, Stars.Locations.Length - 10), 1)
                Do : r = New Point(RNG.Free(1, Stars.Locations.Length - 10), 1)
                Loop Until Stars.Locations(r.X).Planets > 1 And Stars.Locations(r.X).Size < 40
                ' The planet index runs from 1 to Planets - 1. The loop above ensures Planets is
                ' at least 2, so this range is never empty.
                r.Y = RNG.Free(1, Stars.Locations(r.X).Planets - 1)
                ' The name depends only on r.Y + r.X + PCInfo.Seed. Different star and planet
                ' pairs with the same sum, such as (5, 2) and (4, 3), pass the same value.
                Dim Nm As String = NameP.Create(r.Y + r.X + PCInfo.Seed, 1)
                ' A roll above 70 pays a random ore type (index 0 to 24) instead of money. The
                ' ore's name from DataBase.OresINDEX is stored so Draw can show it.
                If RNG.Free(0, 100) > 70 Then
                    Dim oretype As Integer = RNG.Free(0, 24)
                    ' The destination is stored as "Planet, Star", the same shape Update builds
                    ' from PCInfo.BodyName and PCInfo.StarName, so the visit test can match it
                    ' exactly.
                    Items.Add(SLcreate("Find this planet", "Help keep Star Maps up to date", 5, -1, 0, Nm & ", " & Stars.Locations(r.X).Name, "N/a", 1, RNG.Free(3, 30), oretype, DataBase.OresINDEX(oretype).Name))
                Else
                    Items.Add(SLcreate("Find this planet", "Help keep Star Maps up to date", 5, -1, 0, Nm & ", " & Stars.Locations(r.X).Name, "N/a", 0, RNG.Free(1000, 30000) / 10, 0, "RnQ"))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' All input is skipped outside the game and during tutorial cutscenes or fights. Up and down
    ''' move the cursor even while the panel is closed, and the beep plays only when it is open.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If ingame Then
            If Not Tutorial.cutscene And Not Tutorial.fighting Then
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If State = ScreenState.Active Then
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    End If
                    ' The cursor stops at the first quest. Pressing up there only beeps.
                    If selecteditem > 0 Then
                        selecteditem -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If State = ScreenState.Active Then
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    End If
                    ' The cursor stops at the last quest. With an empty list Count - 1 is -1, so
                    ' down never moves the cursor.
                    If selecteditem < Items.Count - 1 Then
                        selecteditem += 1
                    End If
                End If
                ' Q acts only when Tutorial.cscd is 0, and the closing path sets cscd to 200 while
                ' TaskStep is 1. At TaskSteps 2 to 12, Q only beeps. Past 12 it toggles only while
                ' the Lore Book screen is not open.
                If Input.KeyPressed(Keys.Q) And Tutorial.cscd = 0 Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' The first Q press ever (GUI.openedq1 still False) moves the tutorial to step
                    ' 1. openedq1 is then set so that this happens only once.
                    If Tutorial.TaskStep < 2 Then
                        If Not GUI.openedq1 Then
                            Tutorial.TaskStep = 1
                        End If
                        GUI.openedq1 = True
                        ' Closing: resume the other screens, go back to Special and clear
                        ' GUI.openedq. Opening: reset the cursor to the top, go Active and freeze
                        ' every screen except this one by name.
                        If State = ScreenState.Active Then
                            ScreenManager.ResumeAll()
                            State = ScreenState.Special
                            GUI.openedq = False
                            If Tutorial.TaskStep = 1 Then
                                Tutorial.cscd = 200
                            End If
                        Else
                            selecteditem = 0
                            State = ScreenState.Active
                            ScreenManager.FreezeAll("Quest Menu")
                            GUI.openedq = True
                        End If
                    ElseIf Tutorial.TaskStep > 12 And Not ScreenManager.Find("Lore Book") Then
                        If Not GUI.openedq1 Then
                            Tutorial.TaskStep = 1
                        End If
                        GUI.openedq1 = True
                        If State = ScreenState.Active Then
                            ScreenManager.ResumeAll()
                            State = ScreenState.Special
                            GUI.openedq = False
                            If Tutorial.TaskStep = 1 Then
                                Tutorial.cscd = 200
                            End If
                        Else
                            selecteditem = 0
                            State = ScreenState.Active
                            ScreenManager.FreezeAll("Quest Menu")
                            GUI.openedq = True
                        End If
                    End If
                End If
                ' Escape can close the panel but never open it. It clears the same state as the Q
                ' close path, including the tutorial delay.
                If Input.KeyPressed(Keys.Escape) And State = ScreenState.Active Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ScreenManager.ResumeAll()
                    State = ScreenState.Special
                    GUI.openedq = False
                    If Tutorial.TaskStep = 1 Then
                        Tutorial.cscd = 200
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each pass does three things in order: offers a story quest if the list is empty, tests and
    ''' pays out every listed quest, then updates the StoryProg and DIIQ flags and the delayed save.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 10 Then
            AniTime = 0
            ' Story offers are built only while the list is empty. The StoryProg value picks the
            ' offer, and values with no case (such as 7's successor states outside this list)
            ' offer nothing.
            If Items.Count = 0 Then
                Select Case PlayerSettings.StoryProg
                    ' The first argument to CommsNotif.Initiate differs by offer (0, 4, 7 or 12).
                    ' The quest record and the message text go along with it.
                    Case 4
                        Dim newmsg As New Quest
                        newmsg.Name = "Dyson Sphere Oddity"
                        newmsg.Description = "Such a devices could be capable of harnessing a star's power."
                        newmsg.Objective = 5
                        newmsg.Goal = 2
                        newmsg.GualQuantity = 0
                        ' "Blob, Blob" has the "Body, Star" shape, so this is completed by the
                        ' StoryProg 4 visit test below.
                        newmsg.Destination = "Blob, Blob"
                        newmsg.Destination2 = "N/a"
                        newmsg.RewardType = 0
                        newmsg.Reward = 10000
                        newmsg.RewardSubt = 0
                        newmsg.RewardNam = "StQ"
                        newmsg.galaxy = 0
                        CommsNotif.Initiate(0, newmsg, "We found an oddity we need you to check this out!")
                    Case 5
                        Dim newmsg As New Quest
                        newmsg.Name = "We require any assistance available to save us!"
                        newmsg.Description = "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")"
                        newmsg.Objective = 0
                        ' Goal 24 matches the Blob variant of RNGQ's SOS quests, so a WreckedShip
                        ' screen with alientype 4 completes it.
                        newmsg.Goal = 24
                        newmsg.GualQuantity = 0
                        newmsg.Destination = "A Blob Ship"
                        newmsg.Destination2 = "N/a"
                        newmsg.RewardType = 0
                        newmsg.Reward = RNG.Free(1000, 30000) / 10
                        newmsg.RewardSubt = 0
                        newmsg.RewardNam = "StQ"
                        newmsg.galaxy = 0
                        CommsNotif.Initiate(4, newmsg, "Though our technology is far superior to yours, we need to request your assistance as you are going to be faster to" & vbNewLine & "this location.")
                    Case 6
                        Dim newmsg As New Quest
                        newmsg.Name = "Mysterious Quest"
                        newmsg.Description = "Visit this star."
                        newmsg.Objective = 5
                        newmsg.Goal = 3
                        newmsg.GualQuantity = 0
                        Dim s As Integer
                        ' The destination is the name of the first star whose Slave flag is set.
                        ' If no star has it, Destination keeps whatever value a new Quest starts
                        ' with.
                        For s = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(s).Slave Then
                                newmsg.Destination = Stars.Locations(s).Name
                                Exit For
                            End If
                        Next
                        newmsg.Destination2 = "N/a"
                        newmsg.RewardType = 0
                        newmsg.Reward = 0
                        newmsg.RewardSubt = 0
                        newmsg.RewardNam = "StQ"
                        newmsg.galaxy = 0
                        CommsNotif.Initiate(7, newmsg, "You seem to have a lot of potential, when you are ready to assist, go to this star.")
                    Case 7
                        Dim newmsg As New Quest
                        newmsg.Name = "N/a"
                        newmsg.Description = "Visit this star."
                        newmsg.Objective = 5
                        newmsg.Goal = 3
                        newmsg.GualQuantity = 0
                        newmsg.Destination = "Nah"
                        newmsg.Destination2 = "N/a"
                        newmsg.RewardType = 0
                        newmsg.Reward = 0
                        newmsg.RewardSubt = 0
                        newmsg.RewardNam = "StQ"
                        newmsg.galaxy = 0
                        CommsNotif.Initiate(7, newmsg, "Once you've upgraded your ship, we will contact you for a mission. There is much to learn about in this universe.")
                    Case 8
                        ' This offer appears only while the TC_Main screen is open and the player
                        ' has engine type 2 and weapon 3. Otherwise this StoryProg offers nothing
                        ' on that pass.
                        If ScreenManager.Find("TC_Main") And PlayerSettings.EngineType = 2 And PlayerSettings.Weapon = 3 Then
                            Dim newmsg As New Quest
                            newmsg.Name = "Ominous Red Star"
                            newmsg.Description = "Visit this star."
                            newmsg.Objective = 5
                            newmsg.Goal = 3
                            newmsg.GualQuantity = 0
                            newmsg.Destination = "Home"
                            newmsg.Destination2 = "N/a"
                            newmsg.RewardType = 0
                            newmsg.Reward = 0
                            newmsg.RewardSubt = 0
                            newmsg.RewardNam = "StQ"
                            newmsg.galaxy = 0
                            CommsNotif.Initiate(7, newmsg, "We believe you are ready to take on this threat. Prove you are worthy and we will have a gift for you.")
                        End If
                    Case 9
                        Dim newmsg As New Quest
                        newmsg.Name = "N/a"
                        newmsg.Description = "Visit this star."
                        newmsg.Objective = 5
                        newmsg.Goal = 3
                        newmsg.GualQuantity = 0
                        Dim s As Integer
                        For s = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(s).Slave Then
                                newmsg.Destination = Stars.Locations(s).Name
                                Exit For
                            End If
                        Next
                        newmsg.Destination2 = "N/a"
                        newmsg.RewardType = 0
                        newmsg.Reward = 0
                        newmsg.RewardSubt = 0
                        newmsg.RewardNam = "StQ"
                        newmsg.galaxy = 0
                        CommsNotif.Initiate(7, newmsg, "Head to the Trade Centre for your gift, we have been holding onto it for a very long time.")
                        ' This runs on every pass while StoryProg is 9 and the list is empty, so
                        ' Charisma is set back to 100 each time.
                        PlayerSettings.Charisma = 100
                    Case 10
                        Dim x As Integer
                        ' Looks for a "Mothership Core" inventory entry whose value is at least
                        ' 30. Exit For stops after the first matching entry, so at most one offer
                        ' is made per pass.
                        For x = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(x).Name = "Mothership Core" Then
                                If PlayerSettings.Inventory(x).value >= 30 Then
                                    Dim newmsg As New Quest
                                    newmsg.Name = "Defeat the Skia Fathership"
                                    newmsg.Description = "Go up against the Skia's main ship and defeat them!"
                                    ' Objective 6 has no completion test in this class, and Draw
                                    ' prints no quest type for it.
                                    newmsg.Objective = 6
                                    newmsg.Goal = 4
                                    newmsg.GualQuantity = 0
                                    newmsg.Destination = "N/a"
                                    newmsg.Destination2 = "N/a"
                                    newmsg.RewardType = 0
                                    newmsg.Reward = 0
                                    newmsg.RewardSubt = 0
                                    newmsg.RewardNam = "StQ"
                                    newmsg.galaxy = 0
                                    CommsNotif.Initiate(7, newmsg, "We believe you are ready to take them on, finish the fight!")
                                    Exit For
                                End If
                            End If
                        Next
                    Case 999
                        Dim newmsg As New Quest
                        newmsg.Name = "N/a"
                        newmsg.Description = "Ealamiun."
                        newmsg.Objective = 5
                        newmsg.Goal = 3
                        newmsg.GualQuantity = 0
                        Dim s As Integer
                        For s = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(s).Slave Then
                                newmsg.Destination = Stars.Locations(s).Name
                                Exit For
                            End If
                        Next
                        newmsg.Destination2 = "N/a"
                        newmsg.RewardType = 0
                        newmsg.Reward = 0
                        newmsg.RewardSubt = 0
                        newmsg.RewardNam = "StQ"
                        newmsg.galaxy = 0
                        CommsNotif.Initiate(12, newmsg, "We've been watching you...")
                End Select
            End If
            Dim foundstoryquest As Boolean = False
            Dim i As Integer
            ' Checks each quest once. A quest may be completed by a story test and a generic test
            ' in the same pass, but accomp only records that it is done, so it pays out once.
            For i = 0 To Items.Count - 1
                ' Any "DiQ" quest in the list marks story content as present. That decides DIIQ
                ' and whether StoryProg may move from -1 to 0 after the loop.
                If Items(i).RewardNam = "DiQ" Then
                    foundstoryquest = True
                End If
                Dim accomp As Boolean = False
                ' These story tests find their quest by exact Description or Name text. Beyond
                ' completing the quest, they move StoryProg up by one stage (8 goes to 9, 999 to
                ' 1000) and call Save.i().
                Select Case PlayerSettings.StoryProg
                    Case 1
                        If Items(i).Description = "A large ocean planet spotted, signs of possible life detected." Then
                            ' The player is at the destination when "BodyName, StarName" equals
                            ' Destination exactly. Example: body "Moon" at star "Sun" gives "Moon,
                            ' Sun".
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                accomp = True
                                PlayerSettings.StoryProg = 2
                                Save.i()
                            End If
                        End If
                    Case 2
                        If Items(i).Description = "Found some strange chemical signatures, suggesting possible life." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                accomp = True
                                PlayerSettings.StoryProg = 3
                                Save.i()
                            End If
                        End If
                    Case 3
                        If Items(i).Description = "A planet is still in proto phase despite being older than Earth." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                accomp = True
                                PlayerSettings.StoryProg = 4
                                Save.i()
                            End If
                        End If
                    Case 4
                        If Items(i).Description = "Such a devices could be capable of harnessing a star's power." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                accomp = True
                                PlayerSettings.StoryProg = 5
                                Save.i()
                            End If
                        End If
                    Case 5
                        If Items(i).Name = "We require any assistance available to save us!" Then
                            ' This is the same wreck test used for generic SOS quests, limited to
                            ' the story SOS by its name.
                            If Items(i).Objective = 0 And ScreenManager.Find("WreckedShip") Then
                                If WreckedShip.alientype + 20 = Items(i).Goal Then
                                    accomp = True
                                    PlayerSettings.StoryProg = 6
                                    Save.i()
                                End If
                            End If
                        End If
                    Case 6
                        If Items(i).Name = "Mysterious Quest" Then
                            If Items(i).Objective = 5 Then
                                ' Story star quests hold only a star name, so they are matched
                                ' against PCInfo.StarName while the StarModule screen is open, not
                                ' against the "Body, Star" string.
                                If ScreenManager.Find("StarModule") Then
                                    If Items(i).Destination = PCInfo.StarName Then
                                        accomp = True
                                        PlayerSettings.StoryProg = 7
                                        Save.i()
                                    End If
                                End If
                            End If
                        End If
                    Case 8
                        If Items(i).Name = "Ominous Red Star" Then
                            If Items(i).Objective = 5 Then
                                If ScreenManager.Find("StarModule") Then
                                    If Items(i).Destination = PCInfo.StarName Then
                                        accomp = True
                                        PlayerSettings.StoryProg = 9
                                        Save.i()
                                    End If
                                End If
                            End If
                        End If
                    Case 999
                        ' Any quest with this description completes on the first pass after
                        ' StoryProg reaches 999, with no location test.
                        If Items(i).Description = "Ealamiun." Then
                            accomp = True
                            PlayerSettings.StoryProg = 1000
                            Save.i()
                        End If
                End Select

                ' Generic destination test for objective 5. It applies to every such quest
                ' whatever StoryProg is.
                If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                    accomp = True
                End If
                ' Objective 1 needs the same location match plus an open CityView screen, so an
                ' arrival alone does not complete "Visit a City".
                If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 1 And Items(i).Destination2 = "N/a" Then
                    If ScreenManager.Find("CityView") Then
                        accomp = True
                    End If
                End If
                ' Generic SOS test: a WreckedShip screen must be open and its alientype plus 20
                ' must equal the quest's Goal (see RNGQ).
                If Items(i).Objective = 0 And ScreenManager.Find("WreckedShip") Then
                    If WreckedShip.alientype + 20 = Items(i).Goal Then
                        accomp = True
                    End If
                End If
                ' Tutorial quests are found by exact name. Each is done when its screen is open,
                ' and for the Lore Book also when LoreBook.menu is on the required tab (0, 3, 4 or
                ' 6).
                If Items(i).Objective = 2 Then
                    Select Case Items(i).Name
                        Case "Open your Tablet"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 0 Then
                                    accomp = True
                                End If
                            End If
                        Case "Open the Help Tab"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 3 Then
                                    accomp = True
                                End If
                            End If
                        Case "Open the Guide Tab"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 4 Then
                                    accomp = True
                                End If
                            End If
                        Case "Save your game!"
                            If ScreenManager.Find("TC_Main") Then
                                accomp = True
                            End If
                        Case "Call back to Houston"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 6 Then
                                    accomp = True
                                End If
                            End If
                    End Select
                End If

                If accomp = True Then
                    Sounds.QuestDone.Play(PlayerSettings.Sounds / 100, 0, 0)
                    completequest += 100
                    ' Type 0 adds the reward to the player's money and to GUI.moneyschange. Type 1
                    ' adds it to the ore count at index RewardSubt. Types 2 to 6 are removed with
                    ' no payout here.
                    Select Case Items(i).RewardType
                        Case 0
                            PlayerSettings.Moneys += Items(i).Reward
                            GUI.moneyschange += Items(i).Reward
                        Case 1
                            PlayerSettings.Ores(Items(i).RewardSubt) += Items(i).Reward
                        Case 2

                        Case 3

                        Case 4

                        Case 5

                        Case 6

                    End Select
                    ' The completed quest is removed at once and the new list is saved. The quest
                    ' that moves into slot i waits for the next pass, as the comment below
                    ' describes.
                    Items.RemoveAt(i)
                    SaveQ()
                End If

                ' The For bound was fixed when the loop began, but RemoveAt shrinks Items. This
                ' check ends the loop when i reaches or passes the current last index rather than the
                ' original one. The quest that shifts into slot i after a removal is checked on
                ' the next tick.
                If i >= Items.Count - 1 Then
                    Exit For
                End If
            Next
            ' -1 moves to 0 only on a pass that finds no "DiQ" quest, which is once the tutorial
            ' quests from Samples have all been completed.
            If Not foundstoryquest And PlayerSettings.StoryProg = -1 Then
                PlayerSettings.StoryProg = 0
            End If
            If foundstoryquest Then
                DIIQ = True
            Else
                DIIQ = False
            End If
            ' This runs the countdown described at the completequest field. The second save fires
            ' on the pass where the value reaches 1.
            If Not completequest < 0 Then
                completequest -= 1
                If completequest = 1 Then
                    SaveQ()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes every quest to Quests.ecroso in Save.loc and does nothing if that folder does not
    ''' exist. File.Create followed by Dispose empties the file before WriteAllText writes the new
    ''' text, and an empty list leaves an empty file.
    ''' </summary>
    Public Shared Sub SaveQ()
        If Directory.Exists(Save.loc) Then
            File.Create(Save.loc & "Quests.ecroso").Dispose()
            Dim str As String = ""
            Dim i As Integer
            For i = 0 To Items.Count - 1
                ' One line per quest in the form
                ' ~Name`Description@Objective#Goal%GualQuantity^Destination{Destination2}RewardType[Reward]RewardSubt|RewardNam
                ' \galaxy. Example: "~Save your game!`Visit the Trade Centre to save the
                ' game.@2#-1%0^N/a{N/a}0[100]0|DiQ   \0". The three spaces before the backslash
                ' are removed by TrimEnd in LoadQ.
                str &= "~" & Items(i).Name & "`" & Items(i).Description & "@" & Items(i).Objective _
                & "#" & Items(i).Goal & "%" & Items(i).GualQuantity & "^" & Items(i).Destination _
                & "{" & Items(i).Destination2 & "}" & Items(i).RewardType & "[" & Items(i).Reward _
                & "]" & Items(i).RewardSubt & "|" & Items(i).RewardNam & "   \" & Items(i).galaxy & vbNewLine
            Next
            File.WriteAllText(Save.loc & "Quests.ecroso", str)
        End If
    End Sub
    ''' <summary>
    ''' Appends the saved quests to Items and leaves any entries already there. It expects the file
    ''' to exist and each line to follow the SaveQ format.
    ''' </summary>
    Public Shared Sub LoadQ()
        Dim splitst As String() = File.ReadAllLines(Save.loc & "Quests.ecroso")
        Dim i As Integer
        For i = 0 To splitst.Length - 1
            Dim Line As String = splitst(i)
            ' Each field lies between the first occurrence of its opening marker and the next one,
            ' so the text fields must not contain any of the marker characters ~ ` @ # % ^ { } [ ]
            ' | \. Objective, Goal, quantity, type and subtype are read as Integer and Reward as
            ' Single.
            Items.Add(SLcreate(Line.Substring(Line.IndexOf("~") + 1, Line.IndexOf("`") - Line.IndexOf("~") - 1),
                               Line.Substring(Line.IndexOf("`") + 1, Line.IndexOf("@") - Line.IndexOf("`") - 1),
                               CInt(Line.Substring(Line.IndexOf("@") + 1, Line.IndexOf("#") - Line.IndexOf("@") - 1)),
                               CInt(Line.Substring(Line.IndexOf("#") + 1, Line.IndexOf("%") - Line.IndexOf("#") - 1)),
                               CInt(Line.Substring(Line.IndexOf("%") + 1, Line.IndexOf("^") - Line.IndexOf("%") - 1)),
                               Line.Substring(Line.IndexOf("^") + 1, Line.IndexOf("{") - Line.IndexOf("^") - 1),
                               Line.Substring(Line.IndexOf("{") + 1, Line.IndexOf("}") - Line.IndexOf("{") - 1),
                               CInt(Line.Substring(Line.IndexOf("}") + 1, Line.IndexOf("[") - Line.IndexOf("}") - 1)),
                               CSng(Line.Substring(Line.IndexOf("[") + 1, Line.IndexOf("]") - Line.IndexOf("[") - 1)),
                               CInt(Line.Substring(Line.IndexOf("]") + 1, Line.IndexOf("|") - Line.IndexOf("]") - 1)),
                               Line.Substring(Line.IndexOf("|") + 1, Line.IndexOf("\") - Line.IndexOf("|") - 1).TrimEnd(),
                               CInt(Line.Substring(Line.IndexOf("\") + 1)))
                              )
        Next
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 149, 1, 356), New Rectangle(458, 476, 1, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 303, 149, 1, 356), New Rectangle(458, 476, 1, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 129, 290, 20), New Rectangle(458, 476, 1, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 10, 505, 290, 20), New Rectangle(458, 465, 1, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 129, 86, 20), New Rectangle(414, 476, 43, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 286, 129, 18, 20), New Rectangle(493, 476, 9, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 505, 86, 20), New Rectangle(414, 465, 43, 10), Color.White)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 286, 505, 18, 20), New Rectangle(493, 465, 9, 10), Color.White)
        Dim i As Integer
        For i = 0 To Items.Count - 1
            ' Only offsets 0 to 4 from the cursor are drawn. Quests above the cursor are not
            ' shown.
            If i - selecteditem > -1 And i - selecteditem < 5 Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150 + 71 * (i - selecteditem), 302, 70), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(posx, 150 + 71 * (i - selecteditem)), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Items(i).Description, New Vector2(posx, 165 + 71 * (i - selecteditem)), Color.Gray)
                Select Case Items(i).Objective
                    Case 0
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: SOS", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 1
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Artifact", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 2
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Tutorial", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 3
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Hitch Hiker", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 4
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Lost Item", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 5
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Destination", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                End Select
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " & Items(i).Destination, New Vector2(posx, 185 + 71 * (i - selecteditem)), Color.Black)
                ' "N/a" is the stored marker for no second destination, and the same string is
                ' what the completion tests in Update require.
                If Not Items(i).Destination2 = "N/a" Then
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Second Destination: " & Items(i).Destination2, New Vector2(posx, 195 + 71 * (i - selecteditem)), Color.Black)
                Else
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "No Second Destination", New Vector2(posx, 195 + 71 * (i - selecteditem)), Color.Black)
                End If
                ' Type 1 shows the amount followed by RewardNam (the ore name). Types 3 to 6 show
                ' only RewardNam, and the amount is not displayed.
                Select Case Items(i).RewardType
                    Case 0
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: $" & Items(i).Reward, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case 1
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & Items(i).Reward & " " & Items(i).RewardNam, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case 2
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: Ship Skin: " & Items(i).RewardNam, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case 3, 4, 5, 6
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & Items(i).RewardNam, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                End Select
                ' Every row except the cursor row gets a 30% black overlay, so the selected quest
                ' stands out.
                If i - selecteditem <> 0 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150 + 71 * (i - selecteditem), 302, 70), Color.Black * 0.3)
                End If
                ' The up arrow appears when quests lie above the cursor. The down arrow appears
                ' when more than five remain from the cursor onward, for example 7 quests with the
                ' cursor at 1 leaves 6.
                If selecteditem > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 131, 54, 20), New Rectangle(905, 265, 27, 10), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 503, 54, 20), New Rectangle(905, 254, 27, 10), Color.White)
                End If
            End If
        Next
        ' The hint text is centered on x = 640 and y = 50 by halving its measured width and
        ' height.
        If PlayerSettings.Hints Then
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use arrow keys to scroll through available quests. Press 'Q' to exit.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use arrow keys to scroll through available quests. Press 'Q' to exit.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use arrow keys to scroll through available quests. Press 'Q' to exit.").Y / 2), Color.Gray)
        End If
        Globals.SpriteBatch.End()
    End Sub
    ''' <summary>
    ''' Copies each argument into a new Quest in the same field order that SaveQ writes. galax
    ''' defaults to 0, the galaxy used by every quest made in this class.
    ''' </summary>
    Public Shared Function SLcreate(ByVal name As String, ByVal desc As String, ByVal objective As Integer, ByVal goal As Integer, ByVal goalq As Integer, ByVal dest As String, ByVal dest2 As String, ByVal rewardtype As Integer, ByVal reward As Single, ByVal rewsubt As Integer, ByVal rewnam As String, Optional ByVal galax As Integer = 0) As Quest
        Dim newmsg As New Quest
        newmsg.Name = name
        newmsg.Description = desc
        newmsg.Objective = objective
        newmsg.Goal = goal
        newmsg.GualQuantity = goalq
        newmsg.Destination = dest
        newmsg.Destination2 = dest2
        newmsg.RewardType = rewardtype
        newmsg.Reward = reward
        newmsg.RewardSubt = rewsubt
        newmsg.RewardNam = rewnam
        newmsg.galaxy = galax
        Return newmsg
    End Function
End Class
End Namespace

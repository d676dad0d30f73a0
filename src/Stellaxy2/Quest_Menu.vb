' Keeps two shared quest lists and runs the quest screen over them. Items holds Quest records
' whose destinations are "Body, Star" text, and QSTS holds QuestM records whose destinations are
' numeric Vector4 indices. Samples, RNGQuest, RNGQ and LoadQ fill the lists through the factory
' functions SLcreate and QSTcreate. Update then tests entries against the current screen and
' location, pays rewards, removes finished entries and persists through SaveQ; when Items is empty
' it also offers the next story quest through CommsNotif according to PlayerSettings.StoryProg.
' HandleInput opens and closes the screen and moves one combined selection index across both
' lists, which Draw turns into a window of five cards.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
''' <summary>
''' HandleInput treats State Active as the open menu and switches to Special when closing, so the
''' lists are scanned and rewarded by Update whether or not the menu is shown.
''' </summary>
Public Class Quest_Menu : Inherits BaseScreen
    ''' <summary>
    ''' Milliseconds gathered since the last pass of Update's body; the body runs once the total
    ''' passes 10 and then resets it. At 60 frames a second each frame adds about 16.7 ms, so every
    ''' frame runs a pass, while faster frame rates skip some frames.
    ''' </summary>
    Private AniTime As Double = 0
    ''' <summary>
    ''' Rewritten at the end of every Update pass to whether any Items entry scanned in that pass
    ''' had RewardNam "DiQ"; it starts True so readers see True before the first pass.
    ''' </summary>
    Public Shared DIIQ As Boolean = True
    ''' <summary>
    ''' Same as DIIQ but for entries whose RewardNam is "StQ", which every story quest built in
    ''' Update carries.
    ''' </summary>
    Public Shared SIIQ As Boolean = True
    ''' <summary>
    ''' While False, HandleInput ignores every key, so the menu can neither be opened, scrolled nor
    ''' closed.
    ''' </summary>
    Public Shared ingame As Boolean = False
    ''' <summary>
    ''' Each completion adds 100, and every Update pass lowers the value by one while it is at least
    ''' 0, calling SaveQ when it reaches exactly 1. At rest it sits at -1: a completion lifts it to
    ''' 99, the same pass lowers it to 98, and 97 passes later it reaches 1 and triggers the save,
    ''' after which it falls back to -1 and stays there.
    ''' </summary>
    Public Shared completequest As Integer = 0
    ''' <summary>
    ''' One index over both lists: values 0 to Items.Count-1 select Items entries, and higher values
    ''' select QSTS(selecteditem - Items.Count). With 3 Items, index 4 means QSTS(1).
    ''' </summary>
    Private selecteditem As Integer = 0
    ''' <summary>
    ''' Left edge of the panel in pixels; every rectangle and string in Draw is placed relative to
    ''' it, so moving the panel only needs this value changed.
    ''' </summary>
    Private posx As Integer = 490
    ''' <summary>
    ''' Name must stay "Quest Menu" because HandleInput passes that text to ScreenManager.FreezeAll
    ''' when opening; construction starts in the closed Special state.
    ''' </summary>
    Public Sub New()
        Name = "Quest Menu"
        State = ScreenState.Special
    End Sub
    ''' <summary>
    ''' Quest records with text destinations, compared by Update against "Body, Star" strings; SaveQ
    ''' writes them to Quests.ecroso and LoadQ reads them back in order.
    ''' </summary>
    Public Shared Items As New List(Of Quest)
    ''' <summary>
    ''' QuestM records with numeric destinations; SaveQ writes them to Quests2.ecroso. Pressing
    ''' Enter moves the selected entry to index 0, where Update's scan and Draw's list start.
    ''' </summary>
    Public Shared QSTS As New List(Of QuestM)
    ''' <summary>
    ''' Appends the nine starting quests to Items, all tagged "DiQ" so DIIQ turns True, and adds one
    ''' "Quest Finder" to the inventory. The Objective 2 entries are completed in Update by exact
    ''' Name match, so renaming any of them here stops it from ever completing.
    ''' </summary>
    Public Shared Sub Samples()
        Items.Add(SLcreate("Go to the Moon", "A tutorial quest, try to get it done before the decade ends?", 5, -1, 0, "Moon, Sun", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Visit a dark Asteroid", "Is it a dwarf planet? In the Asteroid Belt.", 5, -1, 0, "Ceres, Sun", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Find the Ninth planet", "Just ignore Dr.Neil deGrasse Tyson", 5, -1, 0, "Pluto, Sun", "N/a", 0, 100, 0, "DiQ"))
        ' Objective 1 quest: Update completes it only when the current body and star text equals
        ' "Earth, Sun" while the CityView screen is present; it pays 20 money.
        Items.Add(SLcreate("Visit a City", "What's the point of travelling the universe if you can't go home?", 1, 10000, 0, "Earth, Sun", "N/a", 0, 20, 0, "DiQ"))
        ' Objective 2 entries have no destination; Update completes each by its Name and the open
        ' LoreBook.menu value or the TC_Main screen.
        Items.Add(SLcreate("Open your Tablet", "Your mobile device full of useful apps for your journey (Press L).", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Open the Help Tab", "A tab for when you forget how to pilot.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Open the Guide Tab", "A tab full of useful hints.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Save your game!", "Use the sun to visit the Trade Centre to save.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))
        Items.Add(SLcreate("Call back to Houston", "Report back to Earth in Comms, maybe get a Quest?.", 2, -1, 0, "N/a", "N/a", 0, 100, 0, "DiQ"))


        PlayerSettings.AddToInv("Quest Finder", 1)
    End Sub
    Public Shared Sub NSamples()

    End Sub
    ''' <summary>
    ''' Builds one random QuestM of the named type and appends it to QSTS; type strings not listed
    ''' here, and the branches with empty selects, add nothing. The SOS and Hitch Hiker quests carry
    ''' Story (0, 2, 0, 0), whose Y of 2 makes Update shift PlayerSettings.FactionCoords by the
    ''' direction picked by the AL value on completion.
    ''' </summary>
    Public Shared Sub RNGQuest(Type As String, Optional alien As Integer = -1, Optional alq As Integer = 0)
        Select Case Type
            Case "SOS"
                Dim q As Integer
                ' -1 means pick a random variant; any other value is used as given, and a value
                ' outside 0 to 5 matches no Case below, so nothing is added.
                If alien = -1 Then
                    q = RNG.Free(0, 5)
                Else
                    q = alien
                End If
                Select Case q
                    Case 0
                        ' Type 0 with Goal 100 + q: Update completes it when the WreckedShip
                        ' screen is present and WreckedShip.alientype + 100 equals Goal, so
                        ' variant q needs alien type q. The coordinates exist only in the
                        ' description text. The reward is RNG.Free(1000, 30000) / 10, so a draw of
                        ' 12345 gives 1234.5 money, and q is also passed as AL for the faction
                        ' shift.
                        QSTS.Add(QSTcreate("Help we are under attack!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 100, New Vector4(PCInfo.Galaxy, 0, 0, 0), New Vector4(0, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), q, "None", "N/a", q, 0))
                    Case 1
                        QSTS.Add(QSTcreate("CRITICAL ERROR!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 101, New Vector4(PCInfo.Galaxy, 0, 0, 0), New Vector4(0, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), q, "None", "N/a", q, 0))
                    Case 2
                        QSTS.Add(QSTcreate("Invasion! Attacking us!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 102, New Vector4(PCInfo.Galaxy, 0, 0, 0), New Vector4(0, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), q, "None", "N/a", q, 0))
                    Case 3
                        QSTS.Add(QSTcreate("We did not expect this outcome!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 103, New Vector4(PCInfo.Galaxy, 0, 0, 0), New Vector4(0, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), q, "None", "N/a", q, 0))
                    Case 4
                        QSTS.Add(QSTcreate("Please! We require your assistance as we are under attack!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 104, New Vector4(PCInfo.Galaxy, 0, 0, 0), New Vector4(0, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), q, "None", "N/a", q, 0))
                    Case 5
                        QSTS.Add(QSTcreate("--------", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 105, New Vector4(PCInfo.Galaxy, 0, 0, 0), New Vector4(0, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), q, "None", "N/a", q, 0))
                End Select
            Case "Artifact"
                Select Case alien

                End Select
            Case "Liberate"
                Select Case alien

                End Select
            ' -1 and any value above 4 become 2; 0 and 1 pass through but match no Case below, so
            ' they add nothing.
            Case "Hitch Hiker"
                If alien = -1 Then
                    alien = 2
                End If
                If alien > 4 Then alien = 2
                Dim Z As Point
                ' Do...Loop Until runs the body before testing, and there is no retry cap: the
                ' loop ends only once it has drawn a star index with more than one planet and Size
                ' under 40.
                Do
                    Z.X = RNG.Free(0, 100)
                Loop Until Stars.Locations(Z.X).Planets > 1 And Stars.Locations(Z.X).Size < 40
                ' Body index drawn from 1 to Planets - 1 of the chosen star; together with the
                ' galaxy and star index it forms the Vector4 destination.
                Z.Y = RNG.Free(1, Stars.Locations(Z.X).Planets - 1)
                Select Case alien
                    Case 2
                        ' Type 3: Update completes it when the player is at this galaxy and star
                        ' on the Orbit screen and CB_StarModule(body).Size.X is at least 12, or
                        ' when the MPS2 screen reports FoundAl = 2. Destination2.X of -1 makes
                        ' Draw print "No Second Destination".
                        QSTS.Add(QSTcreate("Stranded! Helping Please!", "Pickup requested from stranded Djelv", 3, 102, New Vector4(PCInfo.Galaxy, Z.X, Z.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(500, 20000), 0, "Money", New Vector4(0, 2, 0, 0), alq, "None", "N/a", 0, 0))
                    Case 3
                        QSTS.Add(QSTcreate("I am shocked how I got stuck here!", "Pickup requested from stranded Ourti", 3, 103, New Vector4(PCInfo.Galaxy, Z.X, Z.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(500, 20000), 0, "Money", New Vector4(0, 2, 0, 0), alq, "None", "N/a", 0, 0))
                    Case 4
                        QSTS.Add(QSTcreate("Please assist! I have been stranded on a random planet!", "Pickup requested from stranded Blob", 3, 104, New Vector4(PCInfo.Galaxy, Z.X, Z.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(500, 20000), 0, "Money", New Vector4(0, 2, 0, 0), alq, "None", "N/a", 0, 0))
                End Select

            Case "Lost Item"
                Select Case alien

                End Select
            Case "Destination"
                ' This first draw is always replaced, because the loop body runs once before the
                ' star test.
                Dim Z2 As New Point(RNG.Free(1, 1000), 1)
                Do
                    Z2 = New Point(RNG.Free(1, 1000), 1)
                Loop Until Stars.Locations(Z2.X).Planets > 1 And Stars.Locations(Z2.X).Size < 40
                Z2.Y = RNG.Free(1, Stars.Locations(Z2.X).Planets)
                Dim tempstring As String = NameP.Create(Z2.Y + Z2.X + PCInfo.Seed, 1)
                ' When the check draw exceeds 70, the reward becomes a small RNG.Free(3, 30)
                ' amount with the random t as subtype; otherwise it is the larger amount divided
                ' by 10 with subtype 0. Both keep RewardType 0.
                If RNG.Free(0, 100) > 70 Then
                    Dim t As Integer = RNG.Free(0, 24)
                    ' Type 5: Update completes it when ModularQuests.Location returns True for the
                    ' four destination parts and the description.
                    QSTS.Add(QSTcreate("Find a planet", "Help keep Star Maps up to date", 5, -1, New Vector4(PCInfo.Galaxy, Z2.X, Z2.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(3, 30), t, "Money", New Vector4(0, 2, 0, 0), alq, "None", "N/a", 0, 0))
                Else
                    QSTS.Add(QSTcreate("Find a planet", "Help keep Star Maps up to date", 5, -1, New Vector4(PCInfo.Galaxy, Z2.X, Z2.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(1000, 30000) / 10, 0, "Money", New Vector4(0, 2, 0, 0), alq, "None", "N/a", 0, 0))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Same random generator as RNGQuest, but SOS and Destination quests go into Items as
    ''' text-keyed Quest records, while Hitch Hiker still goes into QSTS with Story (0, 0, 0, 0) and
    ''' AL 0, so completing it moves no faction coordinates.
    ''' </summary>
    Public Shared Sub RNGQ(ByVal type As String, Optional ali As Integer = -1)
        Select Case type
            Case "SOS"
                Dim q As Integer
                If ali = -1 Then
                    q = RNG.Free(0, 5)
                Else
                    q = ali
                End If
                Select Case q
                    Case 0
                        ' Objective 0 with Goal 20 + q: Update's Items scan completes it when the
                        ' WreckedShip screen is present and WreckedShip.alientype + 20 equals
                        ' Goal. RewardNam "RnQ" counts as neither DiQ nor StQ.
                        Items.Add(SLcreate("Help we are under attack!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 20, 0, "A Human Ship?", "N/a", 0, RNG.Free(1000, 30000) / 10, 0, "RnQ", PCInfo.Galaxy))
                    Case 1
                        Items.Add(SLcreate("CRITICAL ERROR!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 21, 0, "A Skia Ship", "N/a", 0, 0, 0, "RnQ", PCInfo.Galaxy))
                    Case 2
                        ' RewardType 1 with subtype 8: on completion Update adds the RNG.Free(10,
                        ' 50) amount to PlayerSettings.Ores(8), and Draw shows it as "N Shiny
                        ' Stone".
                        Items.Add(SLcreate("Invasion! Attacking us!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 22, 0, "A Djelv Ship", "N/a", 1, RNG.Free(10, 50), 8, "Shiny Stone", PCInfo.Galaxy))
                    Case 3
                        Items.Add(SLcreate("We did not expect this outcome!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 23, 0, "A Ourti Ship", "N/a", 0, RNG.Free(100, 3000) / 10, 0, "RnQ", PCInfo.Galaxy))
                    Case 4
                        ' The draw range is ten times wider than the other variants before the
                        ' division by 10, so 150000 gives 15000 money.
                        Items.Add(SLcreate("Please! We require your assistance as we are under attack!", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 24, 0, "A Blob Ship", "N/a", 0, RNG.Free(10000, 300000) / 10, 0, "RnQ", PCInfo.Galaxy))
                    Case 5
                        Items.Add(SLcreate("--------", "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")", 0, 25, 0, "A Silunyet Ship", "N/a", 0, RNG.Free(1000, 30000) / 10, 0, "RnQ", PCInfo.Galaxy))
                End Select
            Case "Artifact"
                Select Case ali

                End Select
            Case "Liberate"
                Select Case ali

                End Select
            Case "Hitch Hiker"
                If ali = -1 Then
                    ali = 2
                End If
                If ali > 4 Then ali = 2
                Dim Z As Point
                Do
                    Z.X = RNG.Free(0, 100)
                Loop Until Stars.Locations(Z.X).Planets > 1 And Stars.Locations(Z.X).Size < 40
                Z.Y = RNG.Free(1, Stars.Locations(Z.X).Planets - 1)
                Select Case ali
                    Case 2
                        QSTS.Add(QSTcreate("Stranded! Helping Please!", "Pickup requested from stranded Djelv", 3, 102, New Vector4(PCInfo.Galaxy, Z.X, Z.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(500, 20000), 0, "Money", New Vector4(0, 0, 0, 0), 0, "None", "N/a", 0, 0))
                    Case 3
                        QSTS.Add(QSTcreate("I am shocked how I got stuck here!", "Pickup requested from stranded Ourti", 3, 103, New Vector4(PCInfo.Galaxy, Z.X, Z.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(500, 20000), 0, "Money", New Vector4(0, 0, 0, 0), 0, "None", "N/a", 0, 0))
                    Case 4
                        QSTS.Add(QSTcreate("Please assist! I have been stranded on a random planet!", "Pickup requested from stranded Blob", 3, 104, New Vector4(PCInfo.Galaxy, Z.X, Z.Y, 0), New Vector4(-1, 0, 0, 0), 0, RNG.Free(500, 20000), 0, "Money", New Vector4(0, 0, 0, 0), 0, "None", "N/a", 0, 0))
                End Select
            Case "Lost Item"
                Select Case ali

                End Select
            Case "Destination"
                Dim Z2 As New Point(RNG.Free(1, 1000), 1)
                Do
                    Z2 = New Point(RNG.Free(1, 1000), 1)
                Loop Until Stars.Locations(Z2.X).Planets > 1 And Stars.Locations(Z2.X).Size < 40
                Z2.Y = RNG.Free(1, Stars.Locations(Z2.X).Planets - 1)
                ' Generated body name built from body index + star index + PCInfo.Seed; joined
                ' with the star name below it forms the "Body, Star" text that Update's Objective
                ' 5 test compares against PCInfo.BodyName & ", " & PCInfo.StarName, so completion
                ' needs this text to equal the names shown on arrival.
                Dim tempstring As String = NameP.Create(Z2.Y + Z2.X + PCInfo.Seed, 1)
                If RNG.Free(0, 100) > 70 Then
                    Dim t As Integer = RNG.Free(0, 24)
                    ' Ore reward: RewardType 1 with subtype t, so Update adds the amount to
                    ' PlayerSettings.Ores(t), and DataBase.OresINDEX(t).Name is stored as
                    ' RewardNam for Draw's "Reward: N name" line.
                    Items.Add(SLcreate("Find a planet", "Help keep Star Maps up to date", 5, -1, PCInfo.Galaxy, tempstring & ", " & Stars.Locations(Z2.X).Name, "N/a", 1, RNG.Free(3, 30), t, DataBase.OresINDEX(t).Name, PCInfo.Galaxy))
                Else
                    Items.Add(SLcreate("Find a planet", "Help keep Star Maps up to date", 5, -1, PCInfo.Galaxy, tempstring & ", " & Stars.Locations(Z2.X).Name, "N/a", 0, RNG.Free(1000, 30000) / 10, 0, "RnQ", PCInfo.Galaxy))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs each frame whether the menu is open or closed; Up and Down scroll, Enter reorders QSTS,
    ''' Q toggles the menu and Escape only closes it.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' All handling waits while a tutorial cutscene or fight runs or the Shop Menu screen
        ' exists.
        If ingame And Not Tutorial.cutscene And Not Tutorial.fighting And Not ScreenManager.Find("Shop Menu") Then
            ' The beep plays only when open, but the index moves even while closed; opening resets
            ' it to 0, so the change is lost.
            If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                If State = ScreenState.Active Then Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                If selecteditem > 0 Then
                    selecteditem -= 1
                End If
            End If
            If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                If State = ScreenState.Active Then Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                ' Stops at the last combined index, Items.Count + QSTS.Count - 1: with 3 Items and
                ' 2 QSTS entries the highest value is 4.
                If selecteditem < Items.Count - 1 + QSTS.Count Then
                    selecteditem += 1
                End If
            End If
            If Input.KeyPressed(Keys.Enter) And State = ScreenState.Active Then
                ' Only QSTS selections reach the swap; the chosen entry trades places with
                ' QSTS(0). With 3 Items and 3 QSTS, index 5 swaps QSTS(2) with QSTS(0), while
                ' index 3 is QSTS(0) itself and is not selected by the test.
                If selecteditem > Items.Count Then

                    Dim Q As QuestM = QSTS(selecteditem - Items.Count)
                    QSTS(selecteditem - Items.Count) = QSTS(0)
                    QSTS(0) = Q

                End If
            End If
            ' The beep plays before the tutorial test, but the toggle happens only while
            ' Tutorial.TaskStep is below 2 or above 12 and the Lore Book is closed, so steps 2 to
            ' 12 leave the menu untouched.
            If Input.KeyPressed(Keys.Q) And Tutorial.cscd = 0 And Not ScreenManager.Find("Naming") Then
                Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                If Tutorial.TaskStep < 2 And Not ScreenManager.Find("Lore Book") Then
                    ' The first time the menu is ever toggled, openedq1 is still False and the
                    ' tutorial is put on step 1; after that the flag stays True.
                    If GUI.openedq1 = False Then
                        Tutorial.TaskStep = 1
                    End If
                    GUI.openedq1 = True
                    ' Closing: resumes every frozen screen and hides the menu. On tutorial step 1
                    ' it sets Tutorial.cscd to 200, and since the Q branch requires cscd = 0, Q
                    ' stays inactive until that value returns to 0.
                    If State = ScreenState.Active Then
                        ScreenManager.ResumeAll()
                        State = ScreenState.Special
                        GUI.openedq = False
                        If Tutorial.TaskStep = 1 Then
                            Tutorial.cscd = 200
                        End If

                    Else
                        ' Opening: the view starts at the top and every screen except this one is
                        ' frozen, matched by the Name set in New.
                        selecteditem = 0
                        State = ScreenState.Active
                        ScreenManager.FreezeAll("Quest Menu")
                        GUI.openedq = True

                    End If
                ElseIf Tutorial.TaskStep > 12 And Not ScreenManager.Find("Lore Book") Then
                    ' Identical toggle for players past the tutorial steps.
                    If GUI.openedq1 = False Then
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
            ' Escape closes through the same steps as Q but needs neither cscd = 0 nor the absence
            ' of the Naming screen, and it cannot open the menu.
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
        If Input.KeyPressed(Keys.B) Then

        End If


    End Sub
    ''' <summary>
    ''' Each pass has four phases: offer a story quest when Items is empty, scan Items for one
    ''' duplicate or completion, scan QSTS for completions, then refresh the DIIQ and SIIQ flags and
    ''' the delayed-save counter.
    ''' </summary>
    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        If AniTime > 10 Then
            AniTime = 0
            ' Story offers depend only on PlayerSettings.StoryProg, and CommsNotif.Initiate is
            ' called again on every pass for as long as Items stays empty.
            If Items.Count = 0 Then
                Select Case PlayerSettings.StoryProg
                    Case 1
                        ' Stage 1 waits until none of the MainMenu, CompanyLogo, Notice or TC_Main
                        ' screens is present.
                        If Not ScreenManager.Find("MainMenu") And Not ScreenManager.Find("CompanyLogo") And Not ScreenManager.Find("Notice") And Not ScreenManager.Find("TC_Main") Then
                            Dim IBQ As New Quest
                            IBQ.Name = "Investigate an Oceanic Planet"
                            IBQ.Description = "A large ocean planet spotted, signs of possible life detected."
                            IBQ.Objective = 5
                            IBQ.Goal = -1
                            IBQ.GualQuantity = 0
                            ' Stage 1 completes in the Items scan when PCInfo.BodyName & ", " &
                            ' PCInfo.StarName equals this text exactly, Objective is 5 and
                            ' Destination2 is "N/a"; a spelling change here breaks that match.
                            IBQ.Destination = "Octopopoulos, Kalamari"
                            IBQ.Destination2 = "N/a"
                            IBQ.RewardType = 0
                            IBQ.Reward = 10000
                            IBQ.RewardSubt = 0
                            IBQ.RewardNam = "StQ"
                            IBQ.galaxy = 0
                            CommsNotif.Initiate(0, IBQ, "A planet has potential for life, we need you to check it out!")
                        End If
                    Case 2
                        Dim IBQ As New Quest
                        IBQ.Name = "Investigate an Odd Planet"
                        IBQ.Description = "Found some strange chemical signatures, suggesting possible life."
                        IBQ.Objective = 5
                        IBQ.Goal = 2
                        IBQ.GualQuantity = 0
                        IBQ.Destination = "Sovyett, Proletaria"
                        IBQ.Destination2 = "N/a"
                        ' Ore reward: completion adds 35 to PlayerSettings.Ores(8).
                        IBQ.RewardType = 1
                        IBQ.Reward = 35
                        IBQ.RewardSubt = 8
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(0, IBQ, "A planet has some interesting chemical signatures, we need you to check it out!")
                    Case 3
                        Dim IBQ As New Quest
                        IBQ.Name = "Investigate a Protoplanet"
                        IBQ.Description = "A planet is still in proto phase despite being older than Earth."
                        IBQ.Objective = 5
                        IBQ.Goal = -1
                        IBQ.GualQuantity = 0
                        IBQ.Destination = "Hel, Thanatos"
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = 6000
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(0, IBQ, "A planet is dated very old, but visually seems to be a protoplanet, we need you to check this out!")
                    Case 4
                        Dim IBQ As New Quest
                        IBQ.Name = "Dyson Sphere Oddity"
                        IBQ.Description = "Such a devices could be capable of harnessing a star's power."
                        IBQ.Objective = 5
                        IBQ.Goal = 2
                        IBQ.GualQuantity = 0
                        IBQ.Destination = "Blob, Blob"
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = 10000
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(0, IBQ, "We found an oddity we need you to check this out!")
                    Case 5
                        Dim IBQ As New Quest
                        IBQ.Name = "We require any assistance available to save us!"
                        ' The coordinates are drawn again on every pass, so each offer made while
                        ' Items is empty shows different numbers.
                        IBQ.Description = "An SOS recieved from (" & RNG.Free(-10000, 10000) & "," & RNG.Free(-10000, 10000) & ")"
                        IBQ.Objective = 0
                        ' Completes through WreckedShip.alientype + 20 = Goal, so this quest needs
                        ' alien type 4.
                        IBQ.Goal = 24
                        IBQ.GualQuantity = 0
                        IBQ.Destination = "A Ship"
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = RNG.Free(1000, 30000) / 10
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(4, IBQ, "Though our technology is far superior to yours, we need to request your assistance as you are going to be faster to" & vbCrLf & "this location.")
                    Case 6
                        Dim IBQ As New Quest
                        IBQ.Name = "Mysterious Quest"
                        IBQ.Description = "Visit this captured star."
                        IBQ.Objective = 5
                        IBQ.Goal = 3
                        IBQ.GualQuantity = 0
                        ' Destination is the name of the first star flagged Slave; with none
                        ' flagged it is left unset. Stage 6 completes when that name equals
                        ' PCInfo.StarName while the StarModule screen is present.
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Slave Then
                                IBQ.Destination = Stars.Locations(i).Name
                                Exit For
                            End If
                        Next
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = 0
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(7, IBQ, "You seem to have a lot of potential, when you are ready to assist, go to this other star.")
                    Case 7
                        Dim IBQ As New Quest
                        IBQ.Name = "N/a"
                        IBQ.Description = "Visit this star."
                        IBQ.Objective = 5
                        IBQ.Goal = 3
                        IBQ.GualQuantity = 0
                        ' Stage 7 has no case of its own in the completion select below, so an
                        ' entry like this can only leave through the generic location checks.
                        IBQ.Destination = "Nah"
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = 0
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(7, IBQ, "Once you've upgraded your ship, we will contact you for a mission. There is much to learn about in this universe.")
                    Case 8
                        ' Stage 8 is offered only inside TC_Main with EngineType at least 2 and
                        ' Damage at least 5; before offering, the Defeated field of GA(0) is set
                        ' to 0.
                        If ScreenManager.Find("TC_Main") And PlayerSettings.EngineType >= 2 And PlayerSettings.Damage >= 5 Then
                            Galaxies.GA(0).Defeated = 0
                            Dim IBQ As New Quest
                            IBQ.Name = "Ominous Red Star"
                            IBQ.Description = "Visit this star."
                            IBQ.Objective = 5
                            IBQ.Goal = 3
                            IBQ.GualQuantity = 0
                            IBQ.Destination = "Eimaj"
                            IBQ.Destination2 = "N/a"
                            IBQ.RewardType = 0
                            IBQ.Reward = 0
                            IBQ.RewardSubt = 0
                            IBQ.RewardNam = "StQ"
                            IBQ.galaxy = 0
                            CommsNotif.Initiate(7, IBQ, "We believe you are ready to take on this threat. Prove you are worthy and we will have a gift for you.")
                        End If
                    Case 9
                        Dim IBQ As New Quest
                        IBQ.Name = "N/a"
                        IBQ.Description = "Visit this star."
                        IBQ.Objective = 5
                        IBQ.Goal = 3
                        IBQ.GualQuantity = 0
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Slave Then
                                IBQ.Destination = Stars.Locations(i).Name
                                Exit For
                            End If
                        Next
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = 0
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(7, IBQ, "Head to the Trade Centre for your gift, we have been holding onto it for a very long time.")
                        ' Charisma is set to 100 on every pass while stage 9 is active and Items
                        ' stays empty.
                        PlayerSettings.Charisma = 100
                    Case 10
                    Case 11
                        ' Offers the final fight only when an inventory slot named "Mothership
                        ' Core" holds a value of 30 or more; the first such slot offers it and
                        ' ends the scan, and a lower value lets the scan go on to later slots.
                        For i = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(i).Name = "Mothership Core" Then
                                If PlayerSettings.Inventory(i).value >= 30 Then
                                    Dim IBQ As New Quest
                                    IBQ.Name = "Defeat the Skia Fathership"
                                    IBQ.Description = "Go up against the Skia's main ship and defeat them!"
                                    IBQ.Objective = 6
                                    IBQ.Goal = 4
                                    IBQ.GualQuantity = 0
                                    IBQ.Destination = "N/a"
                                    IBQ.Destination2 = "N/a"
                                    IBQ.RewardType = 0
                                    IBQ.Reward = 0
                                    IBQ.RewardSubt = 0
                                    IBQ.RewardNam = "StQ"
                                    IBQ.galaxy = 0
                                    CommsNotif.Initiate(7, IBQ, "We believe you are ready to take them on, finish the fight!")
                                    Exit For
                                End If
                            End If
                        Next
                    ' Stage 999 completes in the Items scan by matching this description alone,
                    ' with no location test, so it finishes on the first pass that reaches it.
                    Case 999
                        Dim IBQ As New Quest
                        IBQ.Name = "N/a"
                        IBQ.Description = "Ealamiun."
                        IBQ.Objective = 5
                        IBQ.Goal = 3
                        IBQ.GualQuantity = 0
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Slave Then
                                IBQ.Destination = Stars.Locations(i).Name
                                Exit For
                            End If
                        Next
                        IBQ.Destination2 = "N/a"
                        IBQ.RewardType = 0
                        IBQ.Reward = 0
                        IBQ.RewardSubt = 0
                        IBQ.RewardNam = "StQ"
                        IBQ.galaxy = 0
                        CommsNotif.Initiate(12, IBQ, "We've been watching you...")
                End Select

            End If
            ' Set while scanning; because the scan can stop early, only the entries reached in
            ' this pass count toward DIIQ and SIIQ.
            Dim hasDiq As Boolean = False
            Dim hasStP As Boolean = False
            ' At most one Items entry leaves per pass, since both the duplicate removal and the
            ' completion removal exit the loop; three finished quests therefore take three passes.
            For i = 0 To Items.Count - 1
                If i > 0 Then
                    ' An entry equal to its previous neighbour in Description, Name, both
                    ' destinations, Objective, Reward and RewardSubt is dropped; Goal, RewardType,
                    ' RewardNam and galaxy are not compared, and only adjacent copies are found.
                    If Items(i).Description = Items(i - 1).Description And Items(i).Name = Items(i - 1).Name And Items(i).Destination = Items(i - 1).Destination And Items(i).Destination2 = Items(i - 1).Destination2 And Items(i).Objective = Items(i - 1).Objective And Items(i).Reward = Items(i - 1).Reward And Items(i).RewardSubt = Items(i - 1).RewardSubt Then
                        Items.RemoveAt(i)
                        Exit For
                    End If
                End If
                If Items(i).RewardNam = "DiQ" Then
                    hasDiq = True
                End If
                If Items(i).RewardNam = "StQ" Then
                    hasStP = True
                End If
                ' Collects completion from the story case below and from the generic tests after
                ' it, any of which can set it.
                Dim doq As Boolean = False
                ' Each story stage recognises its own quest by description or name, advances
                ' StoryProg by exactly one and calls Save.n(); the generic tests below still run
                ' for the same entry.
                Select Case PlayerSettings.StoryProg
                    Case 1
                        If Items(i).Description = "A large ocean planet spotted, signs of possible life detected." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                doq = True
                                PlayerSettings.StoryProg = 2
                                Save.n()
                            End If
                        End If
                    Case 2
                        If Items(i).Description = "Found some strange chemical signatures, suggesting possible life." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                doq = True
                                PlayerSettings.StoryProg = 3
                                Save.n()
                            End If
                        End If
                    Case 3
                        If Items(i).Description = "A planet is still in proto phase despite being older than Earth." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                doq = True
                                PlayerSettings.StoryProg = 4
                                Save.n()
                            End If
                        End If
                    Case 4
                        If Items(i).Description = "Such a devices could be capable of harnessing a star's power." Then
                            If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then
                                doq = True
                                PlayerSettings.StoryProg = 5
                                Save.n()
                            End If
                        End If
                    Case 5
                        If Items(i).Name = "We require any assistance available to save us!" Then
                            ' The same test as the generic Objective 0 check, limited to the stage
                            ' 5 quest by its Name.
                            If Items(i).Objective = 0 And ScreenManager.Find("WreckedShip") And (WreckedShip.alientype + 20) = Items(i).Goal Then
                                doq = True
                                PlayerSettings.StoryProg = 6
                                Save.n()
                            End If
                        End If
                    Case 6
                        If Items(i).Name = "Mysterious Quest" Then
                            ' This stage compares Destination with the star name alone, not the
                            ' "Body, Star" text, and needs the StarModule screen.
                            If Items(i).Objective = 5 And ScreenManager.Find("StarModule") And Items(i).Destination = PCInfo.StarName Then
                                doq = True
                                PlayerSettings.StoryProg = 7
                                Save.n()
                            End If
                        End If
                    Case 8
                        If Items(i).Name = "Ominous Red Star" Then
                            If Items(i).Objective = 5 And ScreenManager.Find("StarModule") And Items(i).Destination = PCInfo.StarName Then
                                doq = True
                                PlayerSettings.StoryProg = 9
                                Save.n()
                            End If
                        End If
                    Case 999
                        If Items(i).Description = "Ealamiun." Then
                            doq = True
                            PlayerSettings.StoryProg = 1000
                            Save.n()
                        End If
                    Case 7

                End Select

                ' Generic destination test: at the body "Moon" of the star "Sun" the built text is
                ' "Moon, Sun", which completes the first sample quest.
                If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 5 And Items(i).Destination2 = "N/a" Then doq = True
                ' City visits also need the CityView screen, so orbiting the right body is not
                ' enough.
                If PCInfo.BodyName & ", " & PCInfo.StarName = Items(i).Destination And Items(i).Objective = 1 And Items(i).Destination2 = "N/a" And ScreenManager.Find("CityView") Then doq = True
                If Items(i).Objective = 0 And ScreenManager.Find("WreckedShip") And (WreckedShip.alientype + 20) = Items(i).Goal Then doq = True
                ' Tutorial quests are matched by exact Name; LoreBook.menu values 0, 3, 4 and 6
                ' tell the tabs apart, and the save quest completes on reaching the TC_Main
                ' screen.
                If Items(i).Objective = 2 Then
                    Select Case Items(i).Name
                        Case "Open your Tablet"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 0 Then
                                    doq = True
                                End If
                            End If
                        Case "Open the Help Tab"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 3 Then
                                    doq = True
                                End If
                            End If
                        Case "Open the Guide Tab"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 4 Then
                                    doq = True
                                End If
                            End If
                        Case "Save your game!"
                            If ScreenManager.Find("TC_Main") Then
                                doq = True
                            End If
                        Case "Call back to Houston"
                            If ScreenManager.Find("Lore Book") Then
                                If LoreBook.menu = 6 Then
                                    doq = True
                                End If
                            End If
                    End Select
                End If
                ' Pays by RewardType: 0 adds money and records the change in GUI.moneyschange, 1
                ' adds Reward to the ore at index RewardSubt, and types 2 to 6 pay nothing in this
                ' list.
                If doq = True Then
                    Sounds.QuestDone.Play(PlayerSettings.Sounds / 100, 0, 0)
                    completequest += 100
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
                    ' RemoveAt shifts later entries down while the For bound stays fixed, so the
                    ' Exit For below is needed to avoid reading past the new end.
                    Items.RemoveAt(i)

                    Exit For
                End If
                If i = Items.Count - 1 Then

                    Exit For
                End If

            Next
            ' Runs every pass once Stories.Initted is set, after the Items scan and before the
            ' QSTS scan.
            If Stories.Initted Then
                Stories.Check()
            End If


            For r = 0 To QSTS.Count - 1

                Dim delq As Boolean = False
                Select Case QSTS(r).Type
                    Case 0
                        ' Matches the Goal of 100 + q set by RNGQuest, so an SOS of variant q
                        ' completes only at a wreck of alien type q.
                        If ScreenManager.Find("WreckedShip") Then
                            If (WreckedShip.alientype + 100) = QSTS(r).Goal Then
                                delq = True
                            End If
                        End If
                    Case 1
                        ' On success the Qst flag of the current body is cleared, in CB_SunSS when
                        ' the current star is "Sun" and in CB_StarModule otherwise, indexed by
                        ' PCInfo.Body.
                        If ModularQuests.Location(QSTS(r).Destination.X, QSTS(r).Destination.Y, QSTS(r).Destination.Z, QSTS(r).Destination.W, QSTS(r).Description) Then
                            delq = True
                            If PCInfo.StarName = "Sun" Then
                                DataBase.CB_SunSS(PCInfo.Body).Qst = False
                            Else
                                DataBase.CB_StarModule(PCInfo.Body).Qst = False
                            End If
                        End If
                    Case 2
                        If ScreenManager.Find(QSTS(r).UXmenu) Then
                            delq = True
                        End If
                    Case 3
                        ' First way to finish a hitch hiker pickup: same galaxy and star as the
                        ' destination, the Orbit screen present, and a body whose Size.X is at
                        ' least 12.
                        If QSTS(r).Destination.X = PCInfo.Galaxy Then
                            If QSTS(r).Destination.Y = PCInfo.StarNo Then
                                If ScreenManager.Find("Orbit") Then
                                    If DataBase.CB_StarModule(QSTS(r).Destination.Z).Size.X >= 12 Then
                                        delq = True
                                        If PCInfo.StarName = "Sun" Then
                                            DataBase.CB_SunSS(PCInfo.Body).Qst = False
                                        Else
                                            DataBase.CB_StarModule(PCInfo.Body).Qst = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Second way: the MPS2 screen with FoundAl equal to 2, with no location
                        ' test.
                        If ScreenManager.Find("MPS2") Then
                            If MPS2.FoundAl = 2 Then
                                delq = True
                                If PCInfo.StarName = "Sun" Then
                                    DataBase.CB_SunSS(PCInfo.Body).Qst = False
                                Else
                                    DataBase.CB_StarModule(PCInfo.Body).Qst = False
                                End If
                            End If
                        End If
                    Case 4

                    Case 5
                        If ModularQuests.Location(QSTS(r).Destination.X, QSTS(r).Destination.Y, QSTS(r).Destination.Z, QSTS(r).Destination.W, QSTS(r).Description) Then
                            delq = True

                        End If
                    ' Landing quests need the location match and the Landing screen reporting
                    ' landed.
                    Case 6
                        If ModularQuests.Location(QSTS(r).Destination.X, QSTS(r).Destination.Y, QSTS(r).Destination.Z, QSTS(r).Destination.W, QSTS(r).Description) Then
                            If ScreenManager.Find("Landing") Then
                                If Landing.landed = True Then
                                    delq = True
                                    If PCInfo.StarName = "Sun" Then
                                        DataBase.CB_SunSS(PCInfo.Body).Qst = False
                                    Else
                                        DataBase.CB_StarModule(PCInfo.Body).Qst = False
                                    End If
                                End If

                            End If
                        End If
                End Select
                If delq Then
                    ' Story Y of 1 raises the StoryProg of the alien entry at index X; for index
                    ' 12 it also lowers both faction coordinates by one, floored at -213.
                    If QSTS(r).StoryProg.Y = 1 Then
                        DataBase.Aliens(QSTS(r).StoryProg.X).StoryProg += 1
                        If QSTS(r).StoryProg.X = 12 Then
                            PlayerSettings.FactionCoords.X -= 1
                            PlayerSettings.FactionCoords.Y -= 1
                            If PlayerSettings.FactionCoords.X < -213 Then
                                PlayerSettings.FactionCoords.X = -213
                            End If
                            If PlayerSettings.FactionCoords.Y < -213 Then
                                PlayerSettings.FactionCoords.Y = -213
                            End If
                        End If
                    End If
                    ' Story Y of 2 moves both faction coordinates one step in a direction set by
                    ' AL, and AL values without code leave them as they are; both are then clamped
                    ' to -213..213. AL 8 from (0, 0) gives (-1, 1), and AL 3 at (213, 213) stays
                    ' at (213, 213).
                    If QSTS(r).StoryProg.Y = 2 Then
                        Select Case QSTS(r).AL
                            Case 0

                            Case 1

                            Case 2
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y -= 1
                            Case 3
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 4
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 5
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 6

                            Case 7
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 8
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 9
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 10
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 11

                            Case 12
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y -= 1
                            Case 13
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y -= 1
                            Case 14

                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y -= 1
                            Case 15
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 16
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y += 1

                            Case 17
                                PlayerSettings.FactionCoords.X += 1
                                PlayerSettings.FactionCoords.Y -= 1
                            Case 18

                            Case 19
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y += 1
                            Case 20

                            Case 21

                            Case 22
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y -= 1
                            Case 23

                            Case 24
                                PlayerSettings.FactionCoords.X -= 1
                                PlayerSettings.FactionCoords.Y += 1
                        End Select
                        If PlayerSettings.FactionCoords.X < -213 Then
                            PlayerSettings.FactionCoords.X = -213
                        End If
                        If PlayerSettings.FactionCoords.Y < -213 Then
                            PlayerSettings.FactionCoords.Y = -213
                        End If
                        If PlayerSettings.FactionCoords.X > 213 Then
                            PlayerSettings.FactionCoords.X = 213
                        End If
                        If PlayerSettings.FactionCoords.Y > 213 Then
                            PlayerSettings.FactionCoords.Y = 213
                        End If
                    End If

                    ' Delivery quests name their item in single quotes after the word "deliver",
                    ' in any case: "Please deliver 'Water' here" yields Water, and one unit is
                    ' removed from each inventory slot with that name, ignoring case. The
                    ' description must hold two quotes after the word, or Substring throws.
                    If QSTS(r).Description.ToLower.Contains("deliver") Then
                        Dim item As String = QSTS(r).Description.Substring(QSTS(r).Description.ToLower.IndexOf("deliver"))
                        item = item.Substring(item.IndexOf("'") + 1)
                        item = item.Substring(0, item.IndexOf("'"))
                        For i = 0 To PlayerSettings.Inventory.Length - 1
                            If PlayerSettings.Inventory(i).Name.ToLower = item.ToLower Then
                                PlayerSettings.RemovInv(PlayerSettings.Inventory(i).Name, 1)
                            End If
                        Next
                    End If


                    Sounds.QuestDone.Play(PlayerSettings.Sounds / 100, 0, 0)
                    completequest += 100
                    ' The QuestM rewards differ from the Items rewards: type 5 adds RewardAmt of
                    ' the item named RewardName to the inventory, and types 2 to 4 and 6 pay
                    ' nothing.
                    Select Case QSTS(r).RewardType
                        Case 0
                            PlayerSettings.Moneys += QSTS(r).RewardAmt
                            GUI.moneyschange += QSTS(r).RewardAmt
                        Case 1
                            PlayerSettings.Ores(QSTS(r).RewardSubT) += QSTS(r).RewardAmt
                        Case 2
                        Case 3
                        Case 4
                        Case 5
                            Call PlayerSettings.AddToInv(QSTS(r).RewardName, QSTS(r).RewardAmt)
                        Case 6

                    End Select
                    ' This exact message text, completed while StoryProg is 10, moves the story on
                    ' to 11.
                    If QSTS(r).CallNotifMSG = "Come back to Earth to recalibrate your instruments!" And PlayerSettings.StoryProg = 10 Then
                        PlayerSettings.StoryProg = 11
                    End If
                    ' The entry leaves and both save files are rewritten at once, besides the
                    ' delayed save driven by completequest.
                    QSTS.RemoveAt(r)
                    SaveQ()
                End If

                ' After RemoveAt the list is one shorter, but the For bound was fixed on entry, so
                ' this check ends the loop when r reaches or passes the last index, before it
                ' indexes past the end. Example: with 3 entries, removing r=1 leaves 2, and r=1
                ' equals Count-1, so the loop stops. Removing r=0 instead lets the loop go on to
                ' r=1, which is now the former third entry, so the former second entry is not
                ' checked until the next tick; removing that one too leaves r=1 past the end.
                If r >= QSTS.Count - 1 Then
                    Exit For
                End If
            Next
            ' A story value of -1 turns into 0 on the first pass that reaches no DiQ entry.
            If hasDiq = False And PlayerSettings.StoryProg = -1 Then
                PlayerSettings.StoryProg = 0
            End If
            If hasDiq = False Then DIIQ = False Else DIIQ = True
            If hasStP = False Then SIIQ = False Else SIIQ = True


            If completequest >= 0 Then
                completequest -= 1
                If completequest = 1 Then
                    SaveQ()
                End If
            End If

        End If


    End Sub
    ''' <summary>
    ''' Writes nothing unless the Save.loc folder exists. Each entry becomes one line that starts
    ''' with "~" and has its fields split by a fixed run of distinct delimiter characters; LoadQ
    ''' finds each field at the first occurrence of its delimiter, so a name or description holding
    ''' any of those characters breaks the loaded fields.
    ''' </summary>
    Public Shared Sub SaveQ()
        If IO.Directory.Exists(Save.loc) Then
            IO.File.Create(Save.loc & "\Quests.ecroso").Dispose()
            Dim line As String = ""
            For i = 0 To Items.Count - 1
                ' Items line order: Name, Description, Objective, Goal, GualQuantity, Destination,
                ' Destination2, RewardType, Reward, RewardSubt, RewardNam, galaxy, the last
                ' running to the end of the line.
                line += "~" & Items(i).Name & "`" & Items(i).Description & "@" & Items(i).Objective & "#" & Items(i).Goal & "%" & Items(i).GualQuantity & "^" & Items(i).Destination & "{" & Items(i).Destination2 & "}" & Items(i).RewardType & "[" & Items(i).Reward & "]" & Items(i).RewardSubt & "|" & Items(i).RewardNam & "\" & Items(i).galaxy & vbNewLine
            Next
            IO.File.WriteAllText(Save.loc & "\Quests.ecroso", line)
            IO.File.Create(Save.loc & "\Quests2.ecroso").Dispose()
            Dim line2 As String = ""
            For i = 0 To QSTS.Count - 1
                ' QuestM lines hold twenty-five fields: Name, Description, Type, Goal, the four
                ' parts of Destination and of Destination2, the four reward fields, the four parts
                ' of StoryProg, then AL, CallNotifMSG, UXmenu, HHal and ACtype. The Dest name
                ' texts are not written; QSTcreate rebuilds them on load.
                line2 += "~" & QSTS(i).Name & "`" & QSTS(i).Description & "@" & QSTS(i).Type & "#" & QSTS(i).Goal & "%" & QSTS(i).Destination.X & "^" & QSTS(i).Destination.Y & "{" & QSTS(i).Destination.Z & "}" & QSTS(i).Destination.W & "[" & QSTS(i).Destination2.X & "]" & QSTS(i).Destination2.Y & "|" & QSTS(i).Destination2.Z & "\" & QSTS(i).Destination2.W & "ы" & QSTS(i).RewardType & "п" & QSTS(i).RewardAmt & "л" & QSTS(i).RewardSubT & "+" & QSTS(i).RewardName & "=" & QSTS(i).StoryProg.X & "й" & QSTS(i).StoryProg.Y & "ц" & QSTS(i).StoryProg.Z & "г" & QSTS(i).StoryProg.W & "ш" & QSTS(i).AL & "щ" & QSTS(i).CallNotifMSG & "з" & QSTS(i).UXmenu & "я" & QSTS(i).HHal & "ф" & QSTS(i).ACtype & vbNewLine
            Next
            IO.File.WriteAllText(Save.loc & "\Quests2.ecroso", line2)
        End If

    End Sub

    ''' <summary>
    ''' Appends to both lists without clearing them first, so loading twice doubles every entry.
    ''' File.ReadAllLines throws when either file is missing, and an empty file adds nothing.
    ''' </summary>
    Public Shared Sub LoadQ()
        Dim listedlines() As String = IO.File.ReadAllLines(Save.loc & "\Quests.ecroso")
        For i = 0 To listedlines.Length - 1
            ' Each field is the text between two delimiters found by IndexOf; the numeric fields
            ' are passed as strings and converted implicitly when bound to Integer and Single
            ' parameters, so a non-numeric field there throws.
            Items.Add(SLcreate(listedlines(i).Substring(listedlines(i).IndexOf("~") + 1, listedlines(i).IndexOf("`") - listedlines(i).IndexOf("~") - 1), listedlines(i).Substring(listedlines(i).IndexOf("`") + 1, listedlines(i).IndexOf("@") - listedlines(i).IndexOf("`") - 1), listedlines(i).Substring(listedlines(i).IndexOf("@") + 1, listedlines(i).IndexOf("#") - listedlines(i).IndexOf("@") - 1), listedlines(i).Substring(listedlines(i).IndexOf("#") + 1, listedlines(i).IndexOf("%") - listedlines(i).IndexOf("#") - 1), listedlines(i).Substring(listedlines(i).IndexOf("%") + 1, listedlines(i).IndexOf("^") - listedlines(i).IndexOf("%") - 1), listedlines(i).Substring(listedlines(i).IndexOf("^") + 1, listedlines(i).IndexOf("{") - listedlines(i).IndexOf("^") - 1), listedlines(i).Substring(listedlines(i).IndexOf("{") + 1, listedlines(i).IndexOf("}") - listedlines(i).IndexOf("{") - 1), listedlines(i).Substring(listedlines(i).IndexOf("}") + 1, listedlines(i).IndexOf("[") - listedlines(i).IndexOf("}") - 1), listedlines(i).Substring(listedlines(i).IndexOf("[") + 1, listedlines(i).IndexOf("]") - listedlines(i).IndexOf("[") - 1), listedlines(i).Substring(listedlines(i).IndexOf("]") + 1, listedlines(i).IndexOf("|") - listedlines(i).IndexOf("]") - 1), listedlines(i).Substring(listedlines(i).IndexOf("|") + 1, listedlines(i).IndexOf("\") - listedlines(i).IndexOf("|") - 1), listedlines(i).Substring(listedlines(i).IndexOf("\") + 1)))
        Next
        listedlines = IO.File.ReadAllLines(Save.loc & "\Quests2.ecroso")
        For i = 0 To listedlines.Length - 1
            ' The destination and story vectors are rebuilt from their four text parts, and
            ' QSTcreate then looks up display names using the player's location at load time.
            QSTS.Add(QSTcreate(listedlines(i).Substring(listedlines(i).IndexOf("~") + 1, listedlines(i).IndexOf("`") - listedlines(i).IndexOf("~") - 1), listedlines(i).Substring(listedlines(i).IndexOf("`") + 1, listedlines(i).IndexOf("@") - listedlines(i).IndexOf("`") - 1), listedlines(i).Substring(listedlines(i).IndexOf("@") + 1, listedlines(i).IndexOf("#") - listedlines(i).IndexOf("@") - 1), listedlines(i).Substring(listedlines(i).IndexOf("#") + 1, listedlines(i).IndexOf("%") - listedlines(i).IndexOf("#") - 1), New Vector4(listedlines(i).Substring(listedlines(i).IndexOf("%") + 1, listedlines(i).IndexOf("^") - listedlines(i).IndexOf("%") - 1), listedlines(i).Substring(listedlines(i).IndexOf("^") + 1, listedlines(i).IndexOf("{") - listedlines(i).IndexOf("^") - 1), listedlines(i).Substring(listedlines(i).IndexOf("{") + 1, listedlines(i).IndexOf("}") - listedlines(i).IndexOf("{") - 1), listedlines(i).Substring(listedlines(i).IndexOf("}") + 1, listedlines(i).IndexOf("[") - listedlines(i).IndexOf("}") - 1)), New Vector4(listedlines(i).Substring(listedlines(i).IndexOf("[") + 1, listedlines(i).IndexOf("]") - listedlines(i).IndexOf("[") - 1), listedlines(i).Substring(listedlines(i).IndexOf("]") + 1, listedlines(i).IndexOf("|") - listedlines(i).IndexOf("]") - 1), listedlines(i).Substring(listedlines(i).IndexOf("|") + 1, listedlines(i).IndexOf("\") - listedlines(i).IndexOf("|") - 1), listedlines(i).Substring(listedlines(i).IndexOf("\") + 1, listedlines(i).IndexOf("ы") - listedlines(i).IndexOf("\") - 1)), listedlines(i).Substring(listedlines(i).IndexOf("ы") + 1, listedlines(i).IndexOf("п") - listedlines(i).IndexOf("ы") - 1), listedlines(i).Substring(listedlines(i).IndexOf("п") + 1, listedlines(i).IndexOf("л") - listedlines(i).IndexOf("п") - 1), listedlines(i).Substring(listedlines(i).IndexOf("л") + 1, listedlines(i).IndexOf("+") - listedlines(i).IndexOf("л") - 1), listedlines(i).Substring(listedlines(i).IndexOf("+") + 1, listedlines(i).IndexOf("=") - listedlines(i).IndexOf("+") - 1), New Vector4(listedlines(i).Substring(listedlines(i).IndexOf("=") + 1, listedlines(i).IndexOf("й") - listedlines(i).IndexOf("=") - 1), listedlines(i).Substring(listedlines(i).IndexOf("й") + 1, listedlines(i).IndexOf("ц") - listedlines(i).IndexOf("й") - 1), listedlines(i).Substring(listedlines(i).IndexOf("ц") + 1, listedlines(i).IndexOf("г") - listedlines(i).IndexOf("ц") - 1), listedlines(i).Substring(listedlines(i).IndexOf("г") + 1, listedlines(i).IndexOf("ш") - listedlines(i).IndexOf("г") - 1)), listedlines(i).Substring(listedlines(i).IndexOf("ш") + 1, listedlines(i).IndexOf("щ") - listedlines(i).IndexOf("ш") - 1), listedlines(i).Substring(listedlines(i).IndexOf("щ") + 1, listedlines(i).IndexOf("з") - listedlines(i).IndexOf("щ") - 1), listedlines(i).Substring(listedlines(i).IndexOf("з") + 1, listedlines(i).IndexOf("я") - listedlines(i).IndexOf("з") - 1), listedlines(i).Substring(listedlines(i).IndexOf("я") + 1, listedlines(i).IndexOf("ф") - listedlines(i).IndexOf("я") - 1), listedlines(i).Substring(listedlines(i).IndexOf("ф") + 1)))
        Next
    End Sub
    ''' <summary>
    ''' Draws the frame from sprite-sheet pieces, then up to five 70-pixel cards at a 71-pixel pitch
    ''' starting with the selected entry; with selecteditem 2 the Items entries 2 to 6 land at y =
    ''' 150, 221, 292, 363 and 434.
    ''' </summary>
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 149, 1, 356), New Rectangle(458, 476, 1, 10), Color.White) 'Left Line
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 303, 149, 1, 356), New Rectangle(458, 476, 1, 10), Color.White) 'Right Line
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 129, 290, 20), New Rectangle(458, 476, 1, 10), Color.White) 'Top
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 10, 505, 290, 20), New Rectangle(458, 465, 1, 10), Color.White)  'Bottom
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 129, 86, 20), New Rectangle(414, 476, 43, 10), Color.White) 'TopLeft
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 286, 129, 18, 20), New Rectangle(493, 476, 9, 10), Color.White) 'TopRight
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx - 2, 505, 86, 20), New Rectangle(414, 465, 43, 10), Color.White)  'BottomLeft
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(posx + 286, 505, 18, 20), New Rectangle(493, 465, 9, 10), Color.White)  'BottomRight

        For i = 0 To Items.Count - 1
            ' A card is visible when its offset from the selection is 0 to 4, so the selected
            ' entry is always the top card.
            If i - selecteditem > -1 And i - selecteditem < 5 Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150 + 71 * (i - selecteditem), 302, 70), New Color(230, 230, 230))
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, Items(i).Name, New Vector2(posx, 150 + 71 * (i - selecteditem)), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, Items(i).Description, New Vector2(posx, 165 + 71 * (i - selecteditem)), Color.Gray)
                Select Case Items(i).Objective
                    Case 0
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: SOS", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 1
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: City Visit", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 2
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Tutorial", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 3
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Hitch Hiker", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 4
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Lost Item", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 5
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Destination", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                    Case 6
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Landing", New Vector2(posx, 175 + 71 * (i - selecteditem)), Color.Black)
                End Select
                If Items(i).RewardNam = "DiQ" Then
                    ' Tutorial destinations hide the ", Sun" suffix, and "Moon, Sun" gets its own
                    ' label.
                    If Items(i).Destination = "Moon, Sun" Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: Earth's Moon", New Vector2(posx, 185 + 71 * (i - selecteditem)), Color.Black)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " & Items(i).Destination.Replace(", Sun", ""), New Vector2(posx, 185 + 71 * (i - selecteditem)), Color.Black)
                    End If
                Else
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " & Items(i).Destination, New Vector2(posx, 185 + 71 * (i - selecteditem)), Color.Black)
                End If
                If Items(i).Destination2 <> "N/a" Then
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Second Destination: " & Items(i).Destination2, New Vector2(posx, 195 + 71 * (i - selecteditem)), Color.Black)
                Else
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "No Second Destination", New Vector2(posx, 195 + 71 * (i - selecteditem)), Color.Black)
                End If
                Select Case Items(i).RewardType
                    Case 0
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & ChrW(&H24) & Items(i).Reward, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case 1
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & Items(i).Reward & " " & Items(i).RewardNam, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case 2
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: Ship Skin: " & Items(i).RewardNam, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case 3 To 6
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & Items(i).RewardNam, New Vector2(posx, 205 + 71 * (i - selecteditem)), Color.Olive)
                    Case Else

                End Select
                ' Every card except the selected one is shaded with 30 percent black.
                If i - selecteditem <> 0 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150 + 71 * (i - selecteditem), 302, 70), Color.Black * 0.3F)
                End If
                ' The scroll arrows are drawn inside the visible-card branch: up while anything
                ' lies above the selection, down while more than five Items remain from it.
                If selecteditem > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 131, 54, 20), New Rectangle(905, 265, 27, 10), Color.White)
                End If
                If Items.Count - selecteditem > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 503, 54, 20), New Rectangle(905, 254, 27, 10), Color.White)
                End If
            End If
        Next
        ' QSTS cards continue below the Items cards: with 3 Items and selecteditem 1, selecteditem
        ' - C is -2, so QSTS(0) takes offset 2 and QSTS(1) offset 3.
        Dim C As Integer = Items.Count
        For i = 0 To QSTS.Count - 1
            If i - (selecteditem - C) > -1 And i - (selecteditem - C) < 5 Then
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150 + 71 * (i - (selecteditem - C)), 302, 70), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, QSTS(i).Name, New Vector2(posx, 150 + 71 * (i - (selecteditem - C))), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, QSTS(i).Description, New Vector2(posx, 165 + 71 * (i - (selecteditem - C))), Color.Gray)
                Select Case QSTS(i).Type
                    Case 0
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: SOS", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                    Case 1
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: City Visit", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                    Case 2
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Tutorial", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                    Case 3
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Hitch Hiker", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                    Case 4
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Activity", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                    Case 5
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Destination", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                    Case 6
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Landing", New Vector2(posx, 175 + 71 * (i - (selecteditem - C))), Color.Black)
                End Select
                If QSTS(i).RewardName = "DiQ" Then
                    ' Compares the body and star indices as text; only Z of 10 with Y of 0 gives
                    ' "10, 0" and the Earth's Moon label.
                    If QSTS(i).Destination.Z & ", " & QSTS(i).Destination.Y = "10, 0" Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: Earth's Moon", New Vector2(posx, 185 + 71 * (i - (selecteditem - C))), Color.Black)
                    ElseIf QSTS(i).Destination.X = -1 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: SOS", New Vector2(posx, 185 + 71 * (i - (selecteditem - C))), Color.Black)


                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " & QSTS(i).Dest.Z & ", " & QSTS(i).Dest.Y, New Vector2(posx, 185 + 71 * (i - (selecteditem - C))), Color.Black)
                    End If
                Else
                    ' A star index of -1 means no destination; otherwise the body and star names
                    ' QSTcreate stored in Dest are shown.
                    If QSTS(i).Destination.Y <> -1 Then
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " & QSTS(i).Dest.Z & ", " & QSTS(i).Dest.Y, New Vector2(posx, 185 + 71 * (i - (selecteditem - C))), Color.Black)
                    Else
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "No Destination", New Vector2(posx, 185 + 71 * (i - (selecteditem - C))), Color.Black)

                    End If
                End If
                ' A second destination is shown only when both its galaxy and star parts differ
                ' from -1, so the hitch hiker quests, whose Destination2.X is -1, always show
                ' none.
                If QSTS(i).Destination2.Y <> -1 And QSTS(i).Destination2.X <> -1 Then
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Second Destination: " & QSTS(i).Dest2.Z & ", " & QSTS(i).Dest2.Y, New Vector2(posx, 195 + 71 * (i - (selecteditem - C))), Color.Black)
                Else
                    Globals.SpriteBatch.DrawString(Fonts.Arial_8, "No Second Destination", New Vector2(posx, 195 + 71 * (i - (selecteditem - C))), Color.Black)

                End If
                Select Case QSTS(i).RewardType
                    Case 0
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & ChrW(&H24) & QSTS(i).RewardAmt, New Vector2(posx, 205 + 71 * (i - (selecteditem - C))), Color.Olive)
                    Case 1
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & QSTS(i).RewardAmt & " " & QSTS(i).RewardName, New Vector2(posx, 205 + 71 * (i - (selecteditem - C))), Color.Olive)
                    Case 2
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: Ship Skin: " & QSTS(i).RewardName, New Vector2(posx, 205 + 71 * (i - (selecteditem - C))), Color.Olive)
                    Case 3 To 6
                        Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " & QSTS(i).RewardName, New Vector2(posx, 205 + 71 * (i - (selecteditem - C))), Color.Olive)

                    Case Else

                End Select
                If i - (selecteditem - C) <> 0 Then
                    Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150 + 71 * (i - (selecteditem - C)), 302, 70), Color.Black * 0.3F)
                End If
                If selecteditem - C > 0 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 131, 54, 20), New Rectangle(905, 265, 27, 10), Color.White)
                End If
                If QSTS.Count - (selecteditem - C) > 5 Then
                    Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(612, 503, 54, 20), New Rectangle(905, 254, 27, 10), Color.White)
                End If
            End If
        Next
        ' An empty screen shows a placeholder card, and the upgrade hint is left out while
        ' StoryProg is 8.
        If Items.Count = 0 And QSTS.Count = 0 Then
            Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(posx, 150, 302, 70), Color.White)
            Globals.SpriteBatch.DrawString(Fonts.Arial_14, "No Quests Available at this time!", New Vector2(posx, 150), Color.Black)

            If Not PlayerSettings.StoryProg = 8 Then
                Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Try upgrading your ship!", New Vector2(posx, 165), Color.Gray)
            End If
        End If
        ' The hint is centred on x = 640 and y = 50 by subtracting half of its measured size.
        If PlayerSettings.Hints Then
            Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Use arrow keys to scroll through available quests. Press 'Q' to exit.", New Vector2(640 - Fonts.OCRAEXT.MeasureString("Use arrow keys to scroll through available quests. Press 'Q' to exit.").X / 2, 50 - Fonts.OCRAEXT.MeasureString("Use arrow keys to scroll through available quests. Press 'Q' to exit.").Y / 2), Color.Gray)
        End If
        Globals.SpriteBatch.End()

    End Sub

    ''' <summary>
    ''' Copies each argument into a new Quest; galax defaults to 0 when omitted.
    ''' </summary>
    Public Shared Function SLcreate(name As String, desc As String, objective As Integer, goal As Integer, goalq As Integer, dest As String, dest2 As String, rewardtype As Integer, reward As Single, rewsubt As Integer, rewnam As String, Optional galax As Integer = 0) As Quest
        Dim q As New Quest
        q.Name = name
        q.Description = desc
        q.Objective = objective
        q.Goal = goal
        q.GualQuantity = goalq
        q.Destination = dest
        q.Destination2 = dest2
        q.RewardType = rewardtype
        q.Reward = reward
        q.RewardSubt = rewsubt
        q.RewardNam = rewnam
        q.galaxy = galax
        Return q
    End Function
    ''' <summary>
    ''' Copies the arguments into a new QuestM and derives the display names in Dest from
    ''' Destination when its galaxy part is above -1: the galaxy name from GA, then the star and
    ''' body names when those parts are not -1.
    ''' </summary>
    Public Shared Function QSTcreate(Name As String, Description As String, Type As Integer, Goal As Integer, Dest As Vector4, Dest2 As Vector4, Rtype As Integer, ramt As Single, RsubT As Integer, Rname As String, Story As Vector4, AL As Integer, MSG As String, UXM As String, HHal As Integer, ACtype As Integer) As QuestM
        Dim QST As New QuestM
        QST.Name = Name
        QST.Description = Description
        QST.Type = Type
        QST.Goal = Goal
        QST.Destination = Dest
        If Dest.X > -1 Then
            QST.Dest.X = Galaxies.GA(Dest.X).Name
            If Not Dest.Y = -1 Then


                ' Star and body names depend on where the player is at the call, including LoadQ:
                ' in the current galaxy the star name comes from Stars.Locations, and the body
                ' name comes from CB_StarModule at the current star, from CB_SunSS for star 0 of
                ' galaxy 0, or otherwise from NameP.Create(body + star + Seed). With Destination
                ' (0, 0, 3, 0) while the player is in galaxy 0 at another star, the names come
                ' from Stars.Locations(0) and CB_SunSS(3).
                If Dest.X = PCInfo.Galaxy Then
                    QST.Dest.Y = Stars.Locations(Dest.Y).Name
                    If Not Dest.Z = -1 Then
                        If Dest.Y = PCInfo.StarNo Then
                            QST.Dest.Z = DataBase.CB_StarModule(Dest.Z).Name
                        ElseIf Dest.Y = 0 And Dest.X = 0 Then
                            QST.Dest.Z = DataBase.CB_SunSS(Dest.Z).Name
                        Else
                            QST.Dest.Z = NameP.Create(Dest.Z + Dest.Y + PCInfo.Seed, 1)
                        End If
                    End If
                Else
                    ' Outside the current galaxy the star name is generated from star index + Seed
                    ' and the body name from body + star + Seed, the same formula RNGQ uses for
                    ' its destination text.
                    QST.Dest.Y = NameP.Create(Dest.Y + PCInfo.Seed, 1)
                    If Not Dest.Z = -1 Then


                        QST.Dest.Z = NameP.Create(Dest.Z + Dest.Y + PCInfo.Seed, 1)
                    End If

                End If
            End If
        End If


        QST.Destination2 = Dest2
        QST.RewardType = Rtype
        QST.RewardAmt = ramt
        QST.RewardSubT = RsubT
        QST.RewardName = Rname
        QST.StoryProg = Story
        QST.AL = AL
        QST.CallNotifMSG = MSG
        QST.UXmenu = UXM
        QST.HHal = HHal
        QST.ACtype = ACtype
        Return QST
    End Function
End Class
End Namespace

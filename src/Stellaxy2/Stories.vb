' Builds and hands out story quests. Init fills the shared STQ list through Import, which adds
' quests made by QSTcreate, resolves special-star destinations and drops quests whose story step
' has passed. Check is called repeatedly afterwards. It offers each quest once, when its alien
' reaches the quest's step, either by a comms call or by adding it to Quest_Menu.QSTS. Init must
' run before Import or Check, since both read STQ.
Imports Microsoft.Xna.Framework

Namespace Stellaxy2
Public Class Stories
    Public Shared STQ As List(Of QuestM) 'Personal Story Quests
    Public Shared Initted As Boolean = False
    Public Shared Sub Init()
        STQ = New List(Of QuestM)
        Import()
        Initted = True
    End Sub
    Public Shared Sub Import()
        STQ.Add(QSTcreate("Back to Earth", "This is a test", 5, 2, New Vector4(0, 0, 3, 0), New Vector4(-1, 0, 0, 0), 0, 0.0F, 0, "Nothing", New Vector4(0, 1, 1, 0), 0, "Come back to Earth to recalibrate your instruments!", "N/a", 0, 0))
        STQ.Add(QSTcreate("Go to Mars", "Find Elon's keys", 6, 2, New Vector4(0, 0, 4, 0), New Vector4(-1, 0, 0, 0), 0, 0.0F, 0, "Nothing", New Vector4(0, 1, 3, 0), 0, "Elon Musk dropped his car keys! Please help us find them on Mars!", "N/a", 0, 0))
        STQ.Add(QSTcreate("Visit the Ryz", "Visit the Ryz home planet.", 1, 110, New Vector4(1, 1, 1, 1), New Vector4(-1, 0, 0, 0), 0, 10.0F, 0, "Nothing", New Vector4(10, 1, 2, 1), 10, "Yo, come race me homie! Here's where my crib is at.", "N/a", 0, 0))
        STQ.Add(QSTcreate("Go to Mars", "Deliver 'Comet Ice' to the ground", 6, 2, New Vector4(0, 0, 4, 0), New Vector4(-1, 0, 0, 0), 0, 0.0F, 0, "Nothing", New Vector4(0, 1, 4, 0), 0, "Go collect some meteors and deliver comet ice to the surface of Mars for an experiment.", "N/a", 0, 0))
        STQ.Add(QSTcreate("Pick up a defective drone", "Pick up a stranded broken drone", 3, 112, New Vector4(0, 0, 1, 0), New Vector4(-1, 0, 0, 0), 5, 1.0F, 0, "Model II Enforcer", New Vector4(12, 1, 2, 0), 12, "One of our scouter drones broke down in your solar system. Mind picking it up for us?", "N/a", 12, 0))
        STQ.Add(QSTcreate("Pick up a defective drone", "Pick up a stranded broken drone", 3, 112, New Vector4(0, 35, 2, 0), New Vector4(-1, 0, 0, 0), 5, 1.0F, 0, "Model II Enforcer", New Vector4(12, 1, 3, 0), 12, "Another one of our scouter drones broke down. Go pick it up for us.", "N/a", 12, 0))
        ModAPI.ApplyMods(100)
        For y = 0 To STQ.Count - 1
            ' Only quests in the player's galaxy are remapped. For Goal 4 to 9, Destination.Y
            ' becomes the first star whose name contains the matching text, and it stays unchanged
            ' if none matches. The six quests above use none of these goals.
            If STQ.Item(y).Destination.X = PCInfo.Galaxy Then
                Select Case STQ.Item(y).Goal
                    Case 4
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Name.Contains("Neutron Star") = True Then STQ.Item(y).Destination.Y = i : Exit For
                        Next
                    Case 5
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Name.Contains("Pulsar") = True Then STQ.Item(y).Destination.Y = i : Exit For
                        Next
                    Case 6
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Name.Contains("Quasar") = True Then STQ.Item(y).Destination.Y = i : Exit For
                        Next
                    Case 7
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Name.Contains("Quark Star") = True Then STQ.Item(y).Destination.Y = i : Exit For
                        Next
                    Case 8
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Name.Contains("Q Star") = True Then STQ.Item(y).Destination.Y = i : Exit For
                        Next
                    Case 9
                        For i = 0 To Stars.Locations.Length - 1
                            If Stars.Locations(i).Name.Contains("Black Hole") = True Then STQ.Item(y).Destination.Y = i : Exit For
                        Next
                End Select
            End If
            ' A quest whose alien is already past its step (Aliens(X).StoryProg > Z) is removed,
            ' and y steps back so the element that slid into slot y is checked next.
            If DataBase.Aliens(CInt(STQ.Item(y).StoryProg.X)).StoryProg > STQ.Item(y).StoryProg.Z Then STQ.RemoveAt(y) : y -= 1
            ' The For bound was fixed when the loop began, so this exit keeps y within the
            ' shrunken list. For example, with 3 quests, removing the one at y = 2 leaves Count 2
            ' and y = 1, and the sub ends.
            If y = STQ.Count - 1 Then Exit Sub
        Next
    End Sub
    Public Shared Sub Check()
        If STQ.Count > 0 Then
            For y = 0 To STQ.Count - 1
                ' A quest is offered only when its alien is exactly at step Z.
                If DataBase.Aliens(CInt(STQ.Item(y).StoryProg.X)).StoryProg = STQ.Item(y).StoryProg.Z Then
                    Dim goaccept As Boolean = False
                    ' A quest counts as already offered when QSTS holds one with the same Name and
                    ' Description. The two drone quests match on both, so while one is listed the
                    ' other is held back.
                    For i = 0 To Quest_Menu.QSTS.Count - 1
                        If Quest_Menu.QSTS.Item(i).Name = STQ.Item(y).Name And Quest_Menu.QSTS.Item(i).Description = STQ.Item(y).Description Then goaccept = True : Exit For
                    Next
                    If goaccept = False Then
                        ' A comms call starts only while no dialogue is showing; otherwise a later
                        ' Check retries. A message of "None" adds the quest directly.
                        If STQ.Item(y).CallNotifMSG <> "None" Then
                            If CommsNotif.Dialogue = "" Then CommsNotif.InitiateM(STQ.Item(y).AL, STQ.Item(y), STQ.Item(y).CallNotifMSG)
                        Else
                            Quest_Menu.QSTS.Add(STQ.Item(y))
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Dest holds galaxy, star and body indexes, and -1 in Y or Z leaves that level unnamed. The
    ''' other arguments are copied unchanged.
    ''' </summary>
    Public Shared Function QSTcreate(Name As String, Description As String, Type As Integer, Goal As Integer, Dest As Vector4, Dest2 As Vector4, Rtype As Integer, ramt As Single, RsubT As Integer, Rname As String, Story As Vector4, AL As Integer, MSG As String, UXM As String, HHal As Integer, ACtype As Integer) As QuestM
        Dim input As New QuestM
        input.Name = Name
        input.Description = Description
        input.Type = Type : input.Goal = Goal : input.Destination = Dest : input.Dest.X = Galaxies.GA(CInt(Dest.X)).Name
        If Dest.Y <> -1 Then
            ' Star and body names are looked up only in the player's current galaxy. Elsewhere
            ' they read "???".
            If Dest.X = PCInfo.Galaxy Then
                input.Dest.Y = Stars.Locations(CInt(Dest.Y)).Name
                If Dest.Z <> -1 Then
                    ' CB_SunSS names bodies of star 0 in galaxy 0, and CB_StarModule names them at
                    ' the player's star. Other names are generated from Dest.Z + Dest.Y +
                    ' PCInfo.Seed, so Dest (0, 35, 2, 0) seen from another star uses 37 + Seed.
                    If Dest.Y = 0 And Dest.X = 0 Then
                        input.Dest.Z = DataBase.CB_SunSS(CInt(Dest.Z)).Name
                    ElseIf Dest.Y = PCInfo.StarNo Then
                        input.Dest.Z = DataBase.CB_StarModule(CInt(Dest.Z)).Name
                    Else
                        input.Dest.Z = CStr(NameP.Create(CInt(Dest.Z + Dest.Y + PCInfo.Seed), 1))
                    End If
                End If
            Else
                input.Dest.Y = "???"
                If Dest.Z <> -1 Then input.Dest.Z = "???"
            End If
        End If
        input.Destination2 = Dest2
        input.RewardType = Rtype : input.RewardAmt = ramt : input.RewardSubT = RsubT : input.RewardName = Rname
        input.StoryProg = Story : input.AL = AL : input.CallNotifMSG = MSG
        input.UXmenu = UXM : input.HHal = HHal : input.ACtype = ACtype
        Return input
    End Function
End Class
End Namespace

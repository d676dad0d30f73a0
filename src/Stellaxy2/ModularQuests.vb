' Holds shared checks that decide whether a modular quest condition is met, reading the current
' position from PCInfo, the inventory from PlayerSettings, alien story progress from DataBase and
' open screens from ScreenManager. Location and StoryProg answer true or false, while IncomingCall
' hands a quest to the comms notifier.
Namespace Stellaxy2
Public Class ModularQuests
    'TYPES OF MODULARS:
    'location(-1 on any for per-system or anywhere)
    'storyprog(with aliens)
    'incoming call
    'item in inventory
    'come across anom/comm relay

    Public Shared Function Location(ByVal GX As Integer, ByVal SS As Integer, ByVal PL As Integer, ByVal CT As Integer, ByVal DESC As String) As Boolean

        ' A description containing "deliver" in any case also needs the item named between the
        ' first pair of single quotes after that word; e.g. "Deliver 'Water' here" gives Water.
        ' With no closing quote, the second Substring gets a negative length and throws.
        If DESC.ToLower.Contains("deliver") Then
            Dim n As String = DESC.Substring(DESC.ToLower.IndexOf("deliver"))
            n = n.Substring(n.IndexOf("'") + 1)
            n = n.Substring(0, n.IndexOf("'"))
            Dim inInventory As Boolean
            For i = 0 To PlayerSettings.Inventory.Length - 1 Step 1
                ' Names match without regard to case, and the scan stops at the first hit.
                If PlayerSettings.Inventory(i).Name.ToLower = n.ToLower Then
                    inInventory = True
                    Exit For
                End If
            Next
            If inInventory Then
                If GX = PCInfo.Galaxy Then
                    ' Galaxy must match exactly, while star and body accept -1 as any. A city
                    ' number above zero further needs the CityView screen to be found.
                    If SS = PCInfo.StarNo Or SS = -1 Then
                        If PL = PCInfo.Body Or PL = -1 Then
                            If CT > 0 Then
                                If ScreenManager.Find("CityView") Then
                                    Return True
                                Else
                                    Return False
                                End If
                            Else
                                Return True
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            If GX = PCInfo.Galaxy Then
                If SS = PCInfo.StarNo Or SS = -1 Then
                    If PL = PCInfo.Body Or PL = -1 Then
                        If CT > 0 Then
                            If ScreenManager.Find("CityView") Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return True
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If


    End Function
    Public Shared Function StoryProg(ByVal AL As Integer, ByVal PRG As Integer, ByVal GT As Integer) As Boolean
        ' GT picks how the alien's StoryProg is compared with PRG: 0 for equal, 1 for greater, -1
        ' for less, and any other value gives false. E.g. progress 3 with PRG 2 passes only for GT
        ' 1.
        If GT = 0 Then
            If DataBase.Aliens(AL).StoryProg = PRG Then
                Return True
            Else
                Return False
            End If
        ElseIf GT = 1 Then
            If DataBase.Aliens(AL).StoryProg > PRG Then
                Return True
            Else
                Return False
            End If
        ElseIf GT = -1 Then
            If DataBase.Aliens(AL).StoryProg < PRG Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function
    Public Shared Sub IncomingCall(ByVal QST As QuestM, ByVal CallNotif As String, ByVal AL As Integer)
        ' Arguments are passed on in a different order: alien, then quest, then notification text.
        CommsNotif.InitiateM(AL, QST, CallNotif)
    End Sub
    Public Shared Sub ImportSOS(ByVal QST As Quest)

    End Sub
End Class
End Namespace

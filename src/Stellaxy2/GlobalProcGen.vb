' Builds a repeatable planet name from two Random generators seeded with PCInfo.StarNo and
' PCInfo.Body. Consonants come from the star seed and vowels from the body seed. Every other type
' returns an empty string.
Imports System
Namespace Stellaxy2
Public Class GlobalProcGen
    Public Shared LettersC As String = "BCDFGHJKLMNPQRSTVWXYZ"
    Public Shared LettersV As String = "AEIOUY"
    Public Shared Function GrabData(ByVal type As String) 
        Dim Name As String = ""
        Select Case type
            Case "Planet Name"
                Dim GName As Random = new Random(PCInfo.StarNo)
                Dim PName As Random = new Random(PCInfo.Body)
                Dim Lets As String = ""
                ' The loop runs 11 to 35 times and adds two letters each pass. Lets therefore
                ' holds 22 to 70 characters.
                For a As Integer = 0 To GName.Next(10,35)
                    Lets += LettersC.SubString(GName.Next(0,LettersC.Length), 1)
                    Lets += LettersV.SubString(PName.Next(0,LettersV.Length), 1)
                Next
                ' Next's upper bound is exclusive, so the name is 3 to 15 letters long.
                Dim lets2 As String = Lets.SubString(0, PName.Next(3,16))
                Name = lets2.Substring(0, 1) + lets2.Substring(1).ToLower()
            Case "Star Name"
            Case "Galaxy Name"
            Case "Galaxy Loc"
            Case "Star Loc"
            Case "Planet Loc"

        End Select
        Return Name
    End Function
End Class
End Namespace

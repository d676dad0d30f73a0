' Builds pseudo-random pronounceable names and screens them against a list of blocked substrings,
' seeding every draw from PCInfo.Seed plus a caller-supplied seed. Create makes one or more
' space-separated names with System.Random. CreateGA makes one name through RNG.Fixed and turns it
' into a galaxy label: either a short all-capital code followed by the seed number, or an
' alternating name ending in " Galaxy". Both methods filter the same way: check, then reverse and
' merge, then check again and shorten a few words. Each later step runs only when the check before
' it found a match.
Namespace Stellaxy2
Public Class NameP
    ''' <summary>
    ''' The function has no As clause, so callers receive the text typed as Object. The generator is
    ''' seeded only with PCInfo.Seed + seed, so calling again with the same values repeats the same
    ''' names.
    ''' </summary>
    Public Shared Function Create(ByVal seed As Integer, ByVal names As Integer)
        Dim rand As New Random(PCInfo.Seed + seed)
        ' Next(3, 8) returns 3 to 7, and the inner loop runs from 0 to lettercount inclusive, so
        ' each name has 4 to 8 letters. The length is drawn once per call, so every name in one
        ' call shares it.
        Dim lettercount As Integer = rand.Next(3, 8) 'length of each name
        ' With names of 0 or less the loop never runs, and an empty string comes back without
        ' going through the word check.
        Dim namecount As Integer = names - 1 'how many names
        '
        Dim vowels As String = "aeiou"
        Dim consonants As String = "bcdfghjklmnpqrstvwxyz"
        ' The flag decides the letter after the first: True means a consonant comes next, False
        ' means a vowel. It is set once per call and never reset between names. A name that starts
        ' with a vowel therefore continues from where the previous name's alternation ended. For
        ' example, a 5-letter first name C-V-C-V-C leaves the flag False, so a second name that
        ' starts with a vowel gets another vowel next.
        Dim iffirsconst As Boolean = True 'make sure the name always has a consonant as the first letter
        '
        Dim final As String = ""
        '
        For i = 0 To namecount
            For n = 0 To lettercount
                If n = 0 Then
                    ' Next(0, 100) gives 0 to 99 and only 51 to 99 pass, so the first letter is a
                    ' capital vowel 49 times in 100 and a capital consonant otherwise.
                    If rand.Next(0, 100) > 50 Then
                        final &= vowels.Substring(rand.Next(0, vowels.Length - 1), 1).ToUpper
                    Else
                        final &= consonants.Substring(rand.Next(0, consonants.Length - 1), 1).ToUpper
                        ' A leading consonant sets the flag to False so that the second letter is
                        ' a vowel.
                        iffirsconst = False
                    End If
                Else
                    ' From the second letter on, the flag flips on every letter, so vowels and
                    ' consonants alternate.
                    If iffirsconst = False Then
                        final &= vowels.Substring(rand.Next(0, vowels.Length - 1), 1)
                        iffirsconst = True
                    Else
                        final &= consonants.Substring(rand.Next(0, consonants.Length - 1), 1)
                        iffirsconst = False
                    End If
                End If
            Next
            ' The separating space keeps the names apart, so at this stage a blocked word can only
            ' be found inside a single name.
            final &= " "
        Next
        'letter checking
        If final.ToUpper.Contains("NIGGER") = True Or final.ToUpper.Contains("BITCH") = True Or final.ToUpper.Contains("ASS") = True Or final.ToUpper.Contains("WHORE") = True Or final.ToUpper.Contains("FAG") = True Or final.ToUpper.Contains("SLUT") = True Or final.ToUpper.Contains("PUSSY") = True Or final.ToUpper.Contains("DICK") = True Or final.ToUpper.Contains("COCK") = True Or final.ToUpper.Contains("ZEMBRO") = True Or final.ToUpper.Contains("VULTANE") = True Or final.ToUpper.Contains("KORISH") = True Or final.ToUpper.Contains("HOMO") = True Or final.ToUpper.Contains("RETARD") = True Or final.ToUpper.Contains("THOT") = True Or final.ToUpper.Contains("NIG") = True Or final.ToUpper.Contains("TWAT") = True Or final.ToUpper.Contains("CUNT") = True Or final.ToUpper.Contains("KIKE") = True Or final.ToUpper.Contains("ADOLF") = True Or final.ToUpper.Contains("KKK") = True Or final.ToUpper.Contains("BASTARD") = True Or final.ToUpper.Contains("PISS") = True Or final.ToUpper.Contains("SHIT") = True Or final.ToUpper.Contains("RAPE") = True Or final.ToUpper.Contains("DAMN") = True Or final.ToUpper.Contains("JIZZ") = True Or final.ToUpper.Contains("ARSE") = True Or final.ToUpper.Contains("BEANER") = True Or final.ToUpper.Contains("CLIT") = True Or final.ToUpper.Contains("COON") = True Or final.ToUpper.Contains("CUM") = True Or final.ToUpper.Contains("DOUCHE") = True Or final.ToUpper.Contains("DYKE") = True Or final.ToUpper.Contains("GAY") = True Or final.ToUpper.Contains("GOOK") = True Or final.ToUpper.Contains("GOD") = True Or final.ToUpper.Contains("JAP") = True Or final.ToUpper.Contains("JEW") = True Or final.ToUpper.Contains("KYKE") = True Or final.ToUpper.Contains("LESB") = True Or final.ToUpper.Contains("MINGE") = True Or final.ToUpper.Contains("MUFF") = True Or final.ToUpper.Contains("PENIS") = True Or final.ToUpper.Contains("POO") = True Or final.ToUpper.Contains("QUEE") = True Or final.ToUpper.Contains("SPIC") = True Or final.ToUpper.Contains("TARD") = True Or final.ToUpper.Contains("TIT") = True Or final.ToUpper.Contains("NIPPLE") = True Then
            ' On a match, the whole string is reversed, lowercased, stripped of spaces and given a
            ' capital first letter, which merges all names into one word. For example, "Kobe Rin "
            ' becomes " niR eboK", then "nirebok", then "Nirebok " once a space is put back.
            ' Reversing and merging can remove a match but can also form a new one across the old
            ' name boundaries, which is why the check runs again.
            final = StrReverse(final).ToLower
            Dim finalx As String = final.Replace(" ", "") 'remove spaces
            ' Substring(0, 1) needs at least one character; the check above only matches when
            ' final holds letters, so finalx has some here.
            final = finalx.Substring(0, 1).ToUpper & finalx.Substring(1)
            final &= " "
            ' Second check, now on the single reversed and merged word.
            If final.ToUpper.Contains("NIGGER") = True Or final.ToUpper.Contains("BITCH") = True Or final.ToUpper.Contains("ASS") = True Or final.ToUpper.Contains("WHORE") = True Or final.ToUpper.Contains("FAG") = True Or final.ToUpper.Contains("SLUT") = True Or final.ToUpper.Contains("PUSSY") = True Or final.ToUpper.Contains("DICK") = True Or final.ToUpper.Contains("COCK") = True Or final.ToUpper.Contains("ZEMBRO") = True Or final.ToUpper.Contains("VULTANE") = True Or final.ToUpper.Contains("KORISH") = True Or final.ToUpper.Contains("HOMO") = True Or final.ToUpper.Contains("RETARD") = True Or final.ToUpper.Contains("THOT") = True Or final.ToUpper.Contains("NIG") = True Or final.ToUpper.Contains("TWAT") = True Or final.ToUpper.Contains("CUNT") = True Or final.ToUpper.Contains("KIKE") = True Or final.ToUpper.Contains("ADOLF") = True Or final.ToUpper.Contains("KKK") = True Or final.ToUpper.Contains("BASTARD") = True Or final.ToUpper.Contains("PISS") = True Or final.ToUpper.Contains("SHIT") = True Or final.ToUpper.Contains("RAPE") = True Or final.ToUpper.Contains("DAMN") = True Or final.ToUpper.Contains("JIZZ") = True Or final.ToUpper.Contains("ARSE") = True Or final.ToUpper.Contains("BEANER") = True Or final.ToUpper.Contains("CLIT") = True Or final.ToUpper.Contains("COON") = True Or final.ToUpper.Contains("CUM") = True Or final.ToUpper.Contains("DOUCHE") = True Or final.ToUpper.Contains("DYKE") = True Or final.ToUpper.Contains("GAY") = True Or final.ToUpper.Contains("GOOK") = True Or final.ToUpper.Contains("GOD") = True Or final.ToUpper.Contains("JAP") = True Or final.ToUpper.Contains("JEW") = True Or final.ToUpper.Contains("KYKE") = True Or final.ToUpper.Contains("LESB") = True Or final.ToUpper.Contains("MINGE") = True Or final.ToUpper.Contains("MUFF") = True Or final.ToUpper.Contains("PENIS") = True Or final.ToUpper.Contains("POO") = True Or final.ToUpper.Contains("QUEE") = True Or final.ToUpper.Contains("SPIC") = True Or final.ToUpper.Contains("TARD") = True Or final.ToUpper.Contains("TIT") = True Or final.ToUpper.Contains("NIPPLE") = True Then
                ' Replace is case-sensitive. After ToLower and capitalising only the first letter,
                ' a word can appear only in all lowercase or with a leading capital, so each word
                ' is handled in both forms. For example, "Titar " becomes "Tar ". Only these five
                ' words are shortened here.
                final = final.Replace("tit", "t").Replace("jew", "w").Replace("Tit", "T").Replace("Jew", "J").Replace("god", "d").Replace("God", "G").Replace("jap", "p").Replace("Jap", "J").Replace("kike", "k").Replace("Kike", "K")
                If final.ToUpper.Contains("NIGGER") = True Or final.ToUpper.Contains("BITCH") = True Or final.ToUpper.Contains("ASS") = True Or final.ToUpper.Contains("WHORE") = True Or final.ToUpper.Contains("FAG") = True Or final.ToUpper.Contains("SLUT") = True Or final.ToUpper.Contains("PUSSY") = True Or final.ToUpper.Contains("DICK") = True Or final.ToUpper.Contains("COCK") = True Or final.ToUpper.Contains("ZEMBRO") = True Or final.ToUpper.Contains("VULTANE") = True Or final.ToUpper.Contains("KORISH") = True Or final.ToUpper.Contains("HOMO") = True Or final.ToUpper.Contains("RETARD") = True Or final.ToUpper.Contains("THOT") = True Or final.ToUpper.Contains("NIG") = True Or final.ToUpper.Contains("TWAT") = True Or final.ToUpper.Contains("CUNT") = True Or final.ToUpper.Contains("KIKE") = True Or final.ToUpper.Contains("ADOLF") = True Or final.ToUpper.Contains("KKK") = True Or final.ToUpper.Contains("BASTARD") = True Or final.ToUpper.Contains("PISS") = True Or final.ToUpper.Contains("SHIT") = True Or final.ToUpper.Contains("RAPE") = True Or final.ToUpper.Contains("DAMN") = True Or final.ToUpper.Contains("JIZZ") = True Or final.ToUpper.Contains("ARSE") = True Or final.ToUpper.Contains("BEANER") = True Or final.ToUpper.Contains("CLIT") = True Or final.ToUpper.Contains("COON") = True Or final.ToUpper.Contains("CUM") = True Or final.ToUpper.Contains("DOUCHE") = True Or final.ToUpper.Contains("DYKE") = True Or final.ToUpper.Contains("GAY") = True Or final.ToUpper.Contains("GOOK") = True Or final.ToUpper.Contains("GOD") = True Or final.ToUpper.Contains("JAP") = True Or final.ToUpper.Contains("JEW") = True Or final.ToUpper.Contains("KYKE") = True Or final.ToUpper.Contains("LESB") = True Or final.ToUpper.Contains("MINGE") = True Or final.ToUpper.Contains("MUFF") = True Or final.ToUpper.Contains("PENIS") = True Or final.ToUpper.Contains("POO") = True Or final.ToUpper.Contains("QUEE") = True Or final.ToUpper.Contains("SPIC") = True Or final.ToUpper.Contains("TARD") = True Or final.ToUpper.Contains("TIT") = True Or final.ToUpper.Contains("NIPPLE") = True Then

                End If
            End If
        End If
        ' For one or more names the result ends in a space whether or not filtering ran, because a
        ' space is also appended after the merged word.
        Return final
    End Function

    ''' <summary>
    ''' Returns one galaxy name, typed as Object because there is no As clause. fullseed only
    ''' decides the length; every letter comes from RNG.Fixed calls that pass 0 as the third
    ''' argument, not fullseed.
    ''' </summary>
    Public Shared Function CreateGA(ByVal seed As Integer)
        Dim fullseed As Integer = PCInfo.Seed + seed
        ' lettercount chooses the branch below: under 4 gives a short code, otherwise a full name.
        ' In both branches the loop runs lettercount + 1 times.
        Dim lettercount As Integer = RNG.Fixed(2, 9, fullseed, False) 'length of each name
        'note that i could of done (0, names.length-1) but I need one loop to cycle between constant and vowel, so I did it manually :P
        Dim vowels As String = "aeiou"
        Dim consonants As String = "bcdfghjklmnpqrstvwxyz"
        Dim iffirsconst As Boolean = True 'make sure the name always has a consonant as the first letter
        Dim final As String = ""
        ' In the short branch, each letter is an independent capital vowel or consonant with no
        ' alternation and no word check. A space and the seed number follow. For example,
        ' lettercount 3 with seed 12 gives four capitals then " 12", like "KAEB 12".
        If lettercount < 4 Then
            For n = 0 To lettercount 'fixed length, thus no loop for name count
                If RNG.Fixed(0, 100, 0, False) > 50 Then
                    final &= vowels.Substring(RNG.Fixed(0, vowels.Length - 1, 0, False), 1).ToUpper
                Else
                    final &= consonants.Substring(RNG.Fixed(0, consonants.Length - 1, 0, False), 1).ToUpper

                End If
            Next
            ' The & operator turns the Integer seed into text, so a negative seed gives something
            ' like "KAEB -5".
            final &= " " & seed
        Else
            ' The long branch uses the same alternation as Create; iffirsconst starts fresh here
            ' because only one name is built.
            For n = 0 To lettercount
                If n = 0 Then
                    If RNG.Fixed(0, 100, 0, False) > 50 Then
                        final &= vowels.Substring(RNG.Fixed(0, vowels.Length - 1, 0, False), 1).ToUpper
                    Else
                        final &= consonants.Substring(RNG.Fixed(0, consonants.Length - 1, 0, False), 1).ToUpper
                        iffirsconst = False
                    End If
                Else
                    If iffirsconst = False Then
                        final &= vowels.Substring(RNG.Fixed(0, vowels.Length - 1, 0, False), 1)
                        iffirsconst = True
                    Else
                        final &= consonants.Substring(RNG.Fixed(0, consonants.Length - 1, 0, False), 1)
                        iffirsconst = False
                    End If
                End If
            Next
            ' This trailing space stays, so once " Galaxy" is appended the name and that word are
            ' separated by two spaces, as in "Kobari  Galaxy".
            final &= " "
            'letter checking
            If final.ToUpper.Contains("NIGGER") = True Or final.ToUpper.Contains("BITCH") = True Or final.ToUpper.Contains("ASS") = True Or final.ToUpper.Contains("WHORE") = True Or final.ToUpper.Contains("FAG") = True Or final.ToUpper.Contains("SLUT") = True Or final.ToUpper.Contains("PUSSY") = True Or final.ToUpper.Contains("DICK") = True Or final.ToUpper.Contains("COCK") = True Or final.ToUpper.Contains("ZEMBRO") = True Or final.ToUpper.Contains("VULTANE") = True Or final.ToUpper.Contains("KORISH") = True Or final.ToUpper.Contains("HOMO") = True Or final.ToUpper.Contains("RETARD") = True Or final.ToUpper.Contains("THOT") = True Or final.ToUpper.Contains("NIG") = True Or final.ToUpper.Contains("TWAT") = True Or final.ToUpper.Contains("CUNT") = True Or final.ToUpper.Contains("KIKE") = True Or final.ToUpper.Contains("ADOLF") = True Or final.ToUpper.Contains("KKK") = True Or final.ToUpper.Contains("BASTARD") = True Or final.ToUpper.Contains("PISS") = True Or final.ToUpper.Contains("SHIT") = True Or final.ToUpper.Contains("RAPE") = True Or final.ToUpper.Contains("DAMN") = True Or final.ToUpper.Contains("JIZZ") = True Or final.ToUpper.Contains("ARSE") = True Or final.ToUpper.Contains("BEANER") = True Or final.ToUpper.Contains("CLIT") = True Or final.ToUpper.Contains("COON") = True Or final.ToUpper.Contains("CUM") = True Or final.ToUpper.Contains("DOUCHE") = True Or final.ToUpper.Contains("DYKE") = True Or final.ToUpper.Contains("GAY") = True Or final.ToUpper.Contains("GOOK") = True Or final.ToUpper.Contains("GOD") = True Or final.ToUpper.Contains("JAP") = True Or final.ToUpper.Contains("JEW") = True Or final.ToUpper.Contains("KYKE") = True Or final.ToUpper.Contains("LESB") = True Or final.ToUpper.Contains("MINGE") = True Or final.ToUpper.Contains("MUFF") = True Or final.ToUpper.Contains("PENIS") = True Or final.ToUpper.Contains("POO") = True Or final.ToUpper.Contains("QUEE") = True Or final.ToUpper.Contains("SPIC") = True Or final.ToUpper.Contains("TARD") = True Or final.ToUpper.Contains("TIT") = True Or final.ToUpper.Contains("NIPPLE") = True Then
                ' Same reverse-and-merge step as in Create. The result is still one word, because
                ' only one name was built.
                final = StrReverse(final).ToLower
                Dim finalx As String = final.Replace(" ", "") 'remove spaces
                final = finalx.Substring(0, 1).ToUpper & finalx.Substring(1)
                final &= " "
                If final.ToUpper.Contains("NIGGER") = True Or final.ToUpper.Contains("BITCH") = True Or final.ToUpper.Contains("ASS") = True Or final.ToUpper.Contains("WHORE") = True Or final.ToUpper.Contains("FAG") = True Or final.ToUpper.Contains("SLUT") = True Or final.ToUpper.Contains("PUSSY") = True Or final.ToUpper.Contains("DICK") = True Or final.ToUpper.Contains("COCK") = True Or final.ToUpper.Contains("ZEMBRO") = True Or final.ToUpper.Contains("VULTANE") = True Or final.ToUpper.Contains("KORISH") = True Or final.ToUpper.Contains("HOMO") = True Or final.ToUpper.Contains("RETARD") = True Or final.ToUpper.Contains("THOT") = True Or final.ToUpper.Contains("NIG") = True Or final.ToUpper.Contains("TWAT") = True Or final.ToUpper.Contains("CUNT") = True Or final.ToUpper.Contains("KIKE") = True Or final.ToUpper.Contains("ADOLF") = True Or final.ToUpper.Contains("KKK") = True Or final.ToUpper.Contains("BASTARD") = True Or final.ToUpper.Contains("PISS") = True Or final.ToUpper.Contains("SHIT") = True Or final.ToUpper.Contains("RAPE") = True Or final.ToUpper.Contains("DAMN") = True Or final.ToUpper.Contains("JIZZ") = True Or final.ToUpper.Contains("ARSE") = True Or final.ToUpper.Contains("BEANER") = True Or final.ToUpper.Contains("CLIT") = True Or final.ToUpper.Contains("COON") = True Or final.ToUpper.Contains("CUM") = True Or final.ToUpper.Contains("DOUCHE") = True Or final.ToUpper.Contains("DYKE") = True Or final.ToUpper.Contains("GAY") = True Or final.ToUpper.Contains("GOOK") = True Or final.ToUpper.Contains("GOD") = True Or final.ToUpper.Contains("JAP") = True Or final.ToUpper.Contains("JEW") = True Or final.ToUpper.Contains("KYKE") = True Or final.ToUpper.Contains("LESB") = True Or final.ToUpper.Contains("MINGE") = True Or final.ToUpper.Contains("MUFF") = True Or final.ToUpper.Contains("PENIS") = True Or final.ToUpper.Contains("POO") = True Or final.ToUpper.Contains("QUEE") = True Or final.ToUpper.Contains("SPIC") = True Or final.ToUpper.Contains("TARD") = True Or final.ToUpper.Contains("TIT") = True Or final.ToUpper.Contains("NIPPLE") = True Then
                    final = final.Replace("tit", "t").Replace("jew", "w").Replace("Tit", "T").Replace("Jew", "J").Replace("god", "d").Replace("God", "G").Replace("jap", "p").Replace("Jap", "J").Replace("kike", "k").Replace("Kike", "K")
                    If final.ToUpper.Contains("NIGGER") = True Or final.ToUpper.Contains("BITCH") = True Or final.ToUpper.Contains("ASS") = True Or final.ToUpper.Contains("WHORE") = True Or final.ToUpper.Contains("FAG") = True Or final.ToUpper.Contains("SLUT") = True Or final.ToUpper.Contains("PUSSY") = True Or final.ToUpper.Contains("DICK") = True Or final.ToUpper.Contains("COCK") = True Or final.ToUpper.Contains("ZEMBRO") = True Or final.ToUpper.Contains("VULTANE") = True Or final.ToUpper.Contains("KORISH") = True Or final.ToUpper.Contains("HOMO") = True Or final.ToUpper.Contains("RETARD") = True Or final.ToUpper.Contains("THOT") = True Or final.ToUpper.Contains("NIG") = True Or final.ToUpper.Contains("TWAT") = True Or final.ToUpper.Contains("CUNT") = True Or final.ToUpper.Contains("KIKE") = True Or final.ToUpper.Contains("ADOLF") = True Or final.ToUpper.Contains("KKK") = True Or final.ToUpper.Contains("BASTARD") = True Or final.ToUpper.Contains("PISS") = True Or final.ToUpper.Contains("SHIT") = True Or final.ToUpper.Contains("RAPE") = True Or final.ToUpper.Contains("DAMN") = True Or final.ToUpper.Contains("JIZZ") = True Or final.ToUpper.Contains("ARSE") = True Or final.ToUpper.Contains("BEANER") = True Or final.ToUpper.Contains("CLIT") = True Or final.ToUpper.Contains("COON") = True Or final.ToUpper.Contains("CUM") = True Or final.ToUpper.Contains("DOUCHE") = True Or final.ToUpper.Contains("DYKE") = True Or final.ToUpper.Contains("GAY") = True Or final.ToUpper.Contains("GOOK") = True Or final.ToUpper.Contains("GOD") = True Or final.ToUpper.Contains("JAP") = True Or final.ToUpper.Contains("JEW") = True Or final.ToUpper.Contains("KYKE") = True Or final.ToUpper.Contains("LESB") = True Or final.ToUpper.Contains("MINGE") = True Or final.ToUpper.Contains("MUFF") = True Or final.ToUpper.Contains("PENIS") = True Or final.ToUpper.Contains("POO") = True Or final.ToUpper.Contains("QUEE") = True Or final.ToUpper.Contains("SPIC") = True Or final.ToUpper.Contains("TARD") = True Or final.ToUpper.Contains("TIT") = True Or final.ToUpper.Contains("NIPPLE") = True Then

                    End If
                End If
            End If
            ' " Galaxy" is appended after filtering, so it never takes part in the word checks.
            final &= " Galaxy"
        End If
        Return final
    End Function
End Class
End Namespace

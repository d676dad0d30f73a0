' Generates strings of invented script characters from English text and renders such strings onto
' a texture. LangProcedural picks a branch by an integer script code, rewrites punctuation, and
' for each separator-ended word adds that word's character codes to a running sum, passes the sum
' to RNG.Fixed, then draws a glyph count and glyphs from one of the shared alphabet strings.
' DrawLang takes a string and the same code, lays each character on a fixed grid and copies its
' cell from Textures.TRANSLATE, so a string has to be drawn with the code it was generated under.
' Drawing runs through DrawLive in the order Send, Modify, Retrieve, Transparancy.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace Stellaxy2
''' <summary>
''' Every member is Shared, so callers use LangProcedural and DrawLang without an instance. The
''' alphabet fields are Public and writable, and LangProcedural reads each one's Length for its
''' index range at call time. Editing a string therefore changes both the characters generated and
''' the range picked from. Any character added also needs a case in the matching DrawLang table, or
''' it will take up a slot without being drawn.
''' </summary>
Public Class LanguageGen
    Public Shared Djelv_Alphabet As String = ""
    ''' <summary>
    ''' Djelv_ConstA, Djelv_ConstB and Djelv_Vowels are the three pools that LangProcedural case 2
    ''' combines into two-character syllables. DrawLang case 2 has a glyph case for the characters
    ''' of these pools and for the separator characters case 2 writes.
    ''' </summary>
    Public Shared Djelv_ConstA As String = "3[Γο|щфlH9ΨΔçnтΞ6"
    Public Shared Djelv_ConstB As String = "лдχZ&i"
    ''' <summary>
    ''' Djelv_Vowels appears in five of the six edge-syllable patterns and in every middle-syllable
    ''' pattern of case 2, so it supplies most of the characters in a generated word.
    ''' </summary>
    Public Shared Djelv_Vowels As String = "SF?ε"
    Public Shared Djelv_Special As String = "Λ~/\°"

    ''' <summary>
    ''' Read by LangProcedural cases 1 and 22. Its sixteen characters, indexes 0 to 15, each have a
    ''' case in DrawLang cases 1 and 22, and both cases map them to the same sheet cells.
    ''' </summary>
    Public Shared Dortero_Alphabet As String = "|-\/onu()L]ΓT+XΠ"

    ''' <summary>
    ''' Case 4 appends one Blob_Symbol character followed by one Blob_Pitch character per step, so
    ''' its output is a run of symbol-pitch pairs. In DrawLang case 4 a pitch digit is drawn five
    ''' pixels back, on top of its symbol. '1' and '2' have their own cells, '3' draws both, and '0'
    ''' has no case and draws nothing.
    ''' </summary>
    Public Shared Blob_Symbol As String = "BÖOEIANL"
    Public Shared Blob_Pitch As String = "0123"

    ''' <summary>
    ''' Case 3 requests indexes 1 to 9 only, which leaves '0' at index 0 outside the requested
    ''' range. Instead, '0' is written between words, and '99' is written before a word that ends in
    ''' '!'. DrawLang case 3 has a cell for every digit.
    ''' </summary>
    Public Shared Ourti_Pitch As String = "0123456789"

    ''' <summary>
    ''' Read by case 10, where each word gets one more character than the count bound RNG.Fixed
    ''' returns for a 0-to-12 request. DrawLang case 10 holds cells for these characters.
    ''' </summary>
    Public Shared Ryz_Alphabet As String = "123457890ABCDEF"

    Public Shared Slugs_Language As String = ""

    ''' <summary>
    ''' Read by case 8. DrawLang case 8 has a cell for each of these twelve characters and for the
    ''' space that case 8 writes between words.
    ''' </summary>
    Public Shared Daalv_Language As String = "rjZ_|q3LwSoK"

    ''' <summary>
    ''' Read by case 9. DrawLang case 9 maps '1' to '9' and 'A' to 'G', which covers these sixteen
    ''' characters. Case 9 writes spaces between words, but DrawLang case 9 has no space case, so a
    ''' space takes a ten-pixel slot with nothing drawn.
    ''' </summary>
    Public Shared Dllv_Language As String = "123456789ABCDEFG"

    Public Shared Smokg_Language As String = ""
    ''' <summary>
    ''' Case 14 appends two characters from this string per loop step, so every word it writes has
    ''' an even number of characters. DrawLang case 14 covers '1' to '5'.
    ''' </summary>
    Public Shared Alaberek_Language As String = "12345"
    ''' <summary>
    ''' Cases 15 to 21 each pair one of these letter strings with the DrawLang case of the same
    ''' number. The same letter, such as 'A', maps to a different sheet cell in each of those cases,
    ''' so a string must be drawn with the code that generated it.
    ''' </summary>
    Public Shared Metaxani_Language As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Public Shared Ghali_Language As String = "ABCDEFGHI"
    Public Shared Trouout_Language As String = "ABCDEFG"
    Public Shared Zmronya_Language As String = "ABCDEFGHIJKLMN"
    ''' <summary>
    ''' Eirini has four letters, so its words use only 'A' to 'D', the four cells in DrawLang case
    ''' 19.
    ''' </summary>
    Public Shared Eirini_Language As String = "ABCD"
    Public Shared Enotita_Language As String = "ABCDEFGHIJKLM"
    Public Shared Ouitmer_Language As String = "ABCDEFGHI"

    ''' <summary>
    ''' Returns the script form of Word for script code Alien. It returns "" for codes with an empty
    ''' branch (0, 5, 6, 11, 12, 13, 23, 24) and for any value outside 0 to 24. Every generating
    ''' branch except 7 works the same way: punctuation is rewritten, Word is scanned for
    ''' separators, and at each separator the characters from the previous separator through this
    ''' one are added to RNGSeed before that word's glyphs are generated. Word is ByVal, so the
    ''' Replace calls do not change the caller's string.
    ''' </summary>
    Public Shared Function LangProcedural(ByVal Word As String, ByVal Alien As Integer) As String
        ' The function name doubles as the result variable. It starts empty and each branch
        ' appends to it, so an empty branch returns "", and so does text that never reaches a
        ' separator in the separator-based branches.
        LangProcedural = ""
        ' VB Case branches do not fall through. The empty Case 5 and Case 6 lines do nothing and
        ' only Case 7 runs the code beneath it; likewise 11 to 13 do nothing before 14.
        Select Case Alien
            Case 0 'AlienType.Human
            Case 1 'AlienType.Dortero
                ' RNGSeed is declared once per call and never reset between words. Each word's
                ' seed is therefore the sum of every character code from the start of the
                ' rewritten text through its own separator. alpha marks where the current word
                ' begins.
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                ' '?', '!' and '.' become spaces so that they end a word, while commas and
                ' apostrophes are deleted so "don't" stays one word. A sentence ending in '.'
                ' therefore ends on a separator and its last word is emitted. '. ' becomes two
                ' spaces, and the second space counts as a one-character word of its own that
                ' still gets glyphs.
                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                ' Characters after the last space never reach the generating code, so a final word
                ' followed by neither punctuation nor a space produces nothing.
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        ' The sum includes the separator itself. For "Hi you " the first space
                        ' gives 72 + 105 + 32 = 209, and the second adds 121 + 111 + 117 + 32 to
                        ' reach 590. The same word therefore seeds differently depending on what
                        ' comes before it.
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        ' This is the only RNG.Fixed call that receives RNGSeed and the True flag,
                        ' and its result is discarded. The calls that follow pass 0 and False, so
                        ' the glyph count and picks depend on RNGSeed only through whatever state
                        ' RNG.Fixed keeps between calls.
                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        ' A For loop's end value is evaluated once, so this single RNG.Fixed
                        ' result r fixes the word at r + 1 glyphs, or none if r is negative. The
                        ' picks inside then consume further RNG.Fixed calls in order.
                        For k = 0 To RNG.Fixed(0, 31, 0, False)
                            ' Substring(index, 1) takes one character. The bounds 0 and Length - 1
                            ' are the first and last indexes of Dortero_Alphabet, and an index
                            ' outside the string would make Substring throw.
                            LangProcedural += Dortero_Alphabet.Substring(RNG.Fixed(0, Dortero_Alphabet.Length - 1, 0, False), 1)
                        Next

                        ' The five-bar separator is added only when this separator is not the last
                        ' character, so the output never ends with it. With "Hi " the single word
                        ' comes out with no trailing bars.
                        If h < Word.Length - 1 Then LangProcedural += "|||||"
                        ' The next word starts just after the separator, so each separator is
                        ' counted once, in the sum of the word it ends.
                        alpha = h + 1
                    End If
                Next
            ' Unlike the other branches, Djelv keeps its separators in the output. Each
            ' punctuation mark maps to its own character and is written out, and words are built
            ' from two-character syllables rather than single picks.
            Case 2 'AlienType.Djelv
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                ' None of the substitute characters is the target of a later Replace, so each mark
                ' keeps its own substitute. '.' is deleted outright, so it neither ends a word nor
                ' appears in the output: "Hi." becomes "Hi", which has no separator and yields "".
                Word = Word.Replace("?", "\")
                Word = Word.Replace("!", "/")
                Word = Word.Replace(".", "")
                Word = Word.Replace(",", "°")
                Word = Word.Replace("'", "~")
                Word = Word.Replace(" ", "Λ")

                For h = 0 To Word.Length - 1
                    ' A word ends at any of the five substitute characters. A '\' or '/' already
                    ' present in Word counts as well, since the test cannot tell where the
                    ' character came from.
                    If Word(h) = "Λ" Or Word(h) = "~" Or Word(h) = "/" Or Word(h) = "\" Or Word(h) = "°" Then
                        ' The separator is written before the glyphs of the word it ends. "Hi you
                        ' " becomes Λ, glyphs for "Hi", Λ, glyphs for "you", so the output starts
                        ' with a separator and does not end with one.
                        LangProcedural += Word(h)

                        ' This is the same running sum as the other branches, separator included.
                        ' For "Hi?" the '?' is now '\' (code 92), giving 72 + 105 + 92 = 269.
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        ' i is fixed once, giving the word i + 1 syllables of two characters each.
                        ' With i = 2 the word is six characters: an edge syllable, a middle
                        ' syllable and another edge syllable.
                        Dim i As Integer = RNG.Fixed(0, 7, 0, False)
                        For k = 0 To i
                            ' The first and last syllables use the six-pattern table below; all
                            ' others use the five-pattern table. When i is 0 the single syllable
                            ' is both first and last.
                            If k = 0 Or k = i Then
                                ' Each pattern appends two characters from separate picks, so one
                                ' syllable uses three RNG.Fixed calls: one for the pattern and one
                                ' for each character. A result outside 0 to 5 matches no Case and
                                ' appends nothing.
                                Select Case RNG.Fixed(0, 5, 0, False)
                                    Case 0
                                        LangProcedural += Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 1
                                        LangProcedural += Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 2
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                    Case 3
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                    Case 4
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    ' This consonant-consonant pattern exists only in the edge
                                    ' table, so a syllable made of two consonants can only start
                                    ' or end a word.
                                    Case 5
                                        LangProcedural += Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)

                                End Select
                            Else
                                ' Middle syllables choose among patterns 0 to 4, each of which
                                ' includes a Djelv_Vowels character. A result outside 0 to 4
                                ' matches no Case and adds nothing for that syllable.
                                Select Case RNG.Fixed(0, 4, 0, False)
                                    Case 0
                                        LangProcedural += Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 1
                                        LangProcedural += Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 2
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                    Case 3
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                    Case 4
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                        LangProcedural += Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                End Select
                            End If
                        Next

                        ' Moved past this separator so the next word's sum starts after it.
                        alpha = h + 1
                    End If
                Next
            ' Ourti writes digits only. Words become runs of '1' to '9', a single '0' marks the
            ' gap between words, and '!' both ends a word and puts '99' in front of that word's
            ' digits.
            Case 3 'AlienType.Ourti
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                ' '!' is left in place here, unlike in most branches, because it is treated as a
                ' separator of its own below. '?' and '.' become spaces, and commas and
                ' apostrophes are deleted.
                Word = Word.Replace("?", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Or Word(h) = "!" Then
                        ' '99' goes in before the word's digits. For "Go!" the output is '99'
                        ' followed by the digits seeded with 71 + 111 + 33 = 215, with no '0'
                        ' after them since '!' is the last character.
                        If Word(h) = "!" Then LangProcedural += "99"
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 13, 0, False)
                            ' The lower bound 1, unlike the 0 used in the other branches, requests
                            ' indexes 1 to 9 and leaves out '0', which this branch writes only as
                            ' the gap marker.
                            LangProcedural += Ourti_Pitch.Substring(RNG.Fixed(1, Ourti_Pitch.Length - 1, 0, False), 1)
                        Next

                        ' Added only when this separator is not the last character, so the output
                        ' does not end with '0'.
                        If h < Word.Length - 1 Then LangProcedural += "0"
                        alpha = h + 1
                    End If
                Next
            ' Blob output is symbol-pitch pairs grouped into words separated by single spaces.
            Case 4 'AlienType.Blob
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        ' Each step appends a symbol and then a pitch digit, so a word has an even
                        ' number of characters and each pitch directly follows its symbol.
                        ' DrawLang case 4 draws each pitch digit at the preceding character's
                        ' position.
                        For k = 0 To RNG.Fixed(0, 5, 0, False)
                            ' The left operand of + is evaluated first, so the symbol pick uses an
                            ' RNG.Fixed call before the pitch pick does.
                            LangProcedural += Blob_Symbol.Substring(RNG.Fixed(0, (Blob_Symbol.Length() - 1), 0, False), 1) + Blob_Pitch.Substring(RNG.Fixed(0, (Blob_Pitch.Length() - 1), 0, False), 1)
                        Next

                        ' DrawLang case 4 has no case for this space, so it draws nothing but
                        ' still advances five pixels.
                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            Case 5
            Case 6
            Case 7
                ' Case 7 uses neither separators nor RNG.Fixed. It writes the decimal character
                ' codes of the first part of Word, joined by '-'. The end value uses VB's
                ' round-half-to-even: "Hello" gives 5 / 2 = 2.5, which rounds to 2 and covers
                ' indexes 0 to 2, while "Hi" gives 2 / 2 = 1 and covers 0 and 1. Punctuation is
                ' not rewritten here.
                For i = 0 To CInt(Word.Length / 2)
                    ' AscW gives the UTF-16 code and CStr writes it in decimal without padding, so
                    ' 'H' becomes "72" and codes vary in width.
                    LangProcedural += CStr(AscW(Word(i)))
                    ' The dash is skipped only at index Length - 1, which the loop reaches only
                    ' for words of one to three characters. "Hi" gives "72-105", while "Hello"
                    ' gives "72-101-108-" with a trailing dash.
                    If i < Word.Length - 1 Then LangProcedural += "-"
                Next
            ' Case 8 follows the common pattern with Daalv_Language and a 0-to-8 count request,
            ' joining words with single spaces. DrawLang case 8 draws that space with the same
            ' cell lang 0 uses for a space.
            Case 8
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 8, 0, False)
                            LangProcedural += Daalv_Language.Substring(RNG.Fixed(0, (Daalv_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Case 9 deletes '?', '!' and '.' instead of turning them into spaces, so they never
            ' end a word. "Yes. No " keeps one separator per gap, and a last word followed only by
            ' punctuation yields nothing.
            Case 9
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", "")
                Word = Word.Replace("!", "")
                Word = Word.Replace(".", "")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        ' The count request is 0 to 9, and each pick requests an index across all
                        ' sixteen characters of Dllv_Language.
                        For k = 0 To RNG.Fixed(0, 9, 0, False)
                            LangProcedural += Dllv_Language.Substring(RNG.Fixed(0, (Dllv_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Case 10 is the common pattern with Ryz_Alphabet and a 0-to-12 count request.
            Case 10
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 12, 0, False)
                            LangProcedural += Ryz_Alphabet.Substring(RNG.Fixed(0, (Ryz_Alphabet.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            Case 11
            Case 12
            Case 13
            ' Case 14 is the common pattern except that each step appends two Alaberek_Language
            ' characters, each from its own pick.
            Case 14 'AlienType.Alaberek
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 5, 0, False)
                            LangProcedural += Alaberek_Language.Substring(RNG.Fixed(0, (Alaberek_Language.Length() - 1), 0, False), 1)
                            LangProcedural += Alaberek_Language.Substring(RNG.Fixed(0, (Alaberek_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Cases 15 to 21 differ only in their alphabet string. All request a count bound of 0
            ' to 16 and join words with single spaces. The DrawLang tables for 15 to 21 have no
            ' space case, so each space takes a ten-pixel slot with nothing drawn.
            Case 15 'AlienType.Metaxani
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        ' If RNG.Fixed returns r for the bound, the word gets r + 1 letters, each
                        ' requested from indexes 0 to 25 of Metaxani_Language.
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Metaxani_Language.Substring(RNG.Fixed(0, (Metaxani_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Same as case 15, using the nine letters of Ghali_Language, which DrawLang case 16
            ' draws.
            Case 16 'AlienType.Ghali
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Ghali_Language.Substring(RNG.Fixed(0, (Ghali_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Same as case 15, using the seven letters of Trouout_Language, which DrawLang case 17
            ' draws.
            Case 17 'AlienType.Trouout
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Trouout_Language.Substring(RNG.Fixed(0, (Trouout_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Same as case 15, using the fourteen letters of Zmronya_Language, which DrawLang case
            ' 18 draws.
            Case 18 'AlienType.Zmronya
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Zmronya_Language.Substring(RNG.Fixed(0, (Zmronya_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Same as case 15, using the four letters of Eirini_Language, which DrawLang case 19
            ' draws.
            Case 19 'AlienType.Eirini
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Eirini_Language.Substring(RNG.Fixed(0, (Eirini_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Same as case 15, using the thirteen letters of Enotita_Language, which DrawLang case
            ' 20 draws.
            Case 20 'AlienType.Enotita
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Enotita_Language.Substring(RNG.Fixed(0, (Enotita_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Same as case 15, using the nine letters of Ouitmer_Language, which DrawLang case 21
            ' draws.
            Case 21 'AlienType.Ouitmer
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 16, 0, False)
                            LangProcedural += Ouitmer_Language.Substring(RNG.Fixed(0, (Ouitmer_Language.Length() - 1), 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += " "
                        alpha = h + 1
                    End If
                Next
            ' Case 22 repeats case 1 step for step, with the same alphabet, count request and
            ' five-bar separator. DrawLang case 22 uses the same cells as case 1, so the two codes
            ' give the same glyphs for the same input whenever RNG.Fixed gives the same picks.
            Case 22
                Dim RNGSeed As Integer = 0
                Dim alpha As Integer = 0

                Word = Word.Replace("?", " ")
                Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "")
                Word = Word.Replace("'", "")
                For h = 0 To Word.Length - 1
                    If Word(h) = " " Then
                        For j = alpha To h
                            RNGSeed += AscW(Word.Chars(j))
                        Next

                        Call RNG.Fixed(0, 1, RNGSeed, True)
                        For k = 0 To RNG.Fixed(0, 31, 0, False)
                            LangProcedural += Dortero_Alphabet.Substring(RNG.Fixed(0, Dortero_Alphabet.Length - 1, 0, False), 1)
                        Next

                        If h < Word.Length - 1 Then LangProcedural += "|||||"
                        alpha = h + 1
                    End If
                Next
            Case 23
            Case 24
        End Select
    End Function

    ''' <summary>
    ''' Renders ltr into a new texture using the glyph table for lang, one character per grid slot
    ''' in index order. It returns the texture DrawLive hands back after Transparancy. Characters
    ''' with no case in the chosen table are not drawn but still take their slot. Codes 6, 11, 12
    ''' and values with no Case draw no glyphs, leaving only the black fill passed through DrawLive.
    ''' A new Texture2D is created on every call.
    ''' </summary>
    Public Shared Function DrawLang(ByVal ltr As String, ByVal lang As Integer, ByVal c As Color) As Texture2D
        Dim Lines As Integer = 0
        ' lngth is the number of characters per row. At ten pixels per slot, 68 characters span
        ' 680 pixels of the 1000-pixel texture.
        Dim lngth As Integer = 68
        ' Latin text (lang 0) fits 78 characters per row, spanning 780 pixels.
        If lang = 0 Then lngth = 78

        ' The division yields a Double that is rounded half to even when stored in the Integer.
        ' 150 characters at 68 per row give 150 / 68 + 1 ≈ 3.21, so 3 rows. 102 characters give
        ' exactly 2.5, which rounds to 2, enough for the two rows that indexes 0 to 101 use.
        Lines = (ltr.Length / lngth) + 1
        ' Width is fixed at 1000 pixels, and height allows 16 pixels per row plus 15. Three rows
        ' give 63 pixels, more than the 15- or 14-pixel row steps below need for rows 0 to 2.
        Dim txture As New Texture2D(Globals.Graphics.GraphicsDevice, 1000, 15 + (Lines * 16))
        ' c is overwritten here, so every glyph below is tinted Color.White whatever color the
        ' caller passed.
        c = Color.White

        ' Send is called before any Modify and Retrieve only after the last one. All drawing in
        ' this method goes through DrawLive between these two calls.
        Call DrawLive.Send(txture)
        ' Stretches the 1×1 source cell at the origin of Textures.Null across the whole texture in
        ' Color.Black, before any glyph is drawn. The same Color.Black is passed to
        ' DrawLive.Transparancy at the end, so the two colors should change together.
        Call DrawLive.Modify(Textures.Null, New Rectangle(0, 0, txture.Width, txture.Height), New Rectangle(0, 0, 1, 1), Color.Black)
        ' Vert is the row of the current slot and Hort its x offset in pixels. Both are recomputed
        ' from j for every character, so an undrawn character still moves the next one along.
        Dim Vert As Integer = 0
        Dim Hort As Integer
        For j = 0 To ltr.Length - 1
            ' Row index: j = 150 with lngth 68 gives Floor(2.2) = 2.
            Vert = CInt(Math.Floor(j / lngth))
            ' Ten-pixel slots for nine-pixel glyphs leave one pixel between neighbours. j = 150
            ' gives (150 Mod 68) * 10 = 140.
            Hort = (j Mod lngth) * 10
            ' The lang codes line up with LangProcedural's Alien codes. Within each case, a
            ' character selects a 9×13 source cell of Textures.TRANSLATE, drawn to a 9×13
            ' destination at its slot.
            Select Case lang
                ' Lang 0 draws ordinary text: letters, digits, '.', '!', '?', '$', ',', space and
                ' apostrophe. Any other character leaves its slot undrawn.
                Case 0
                    Select Case ltr.Substring(j, 1)
                        ' Uppercase cells run seven to a row at x = 73 to 133 in steps of 10, with
                        ' rows at y = 1, 15, 29 and 43. 'A' to 'G' fill the first row and 'V' to
                        ' 'Z' the fourth. Letters in lang 0 are placed at Vert * 15.
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(73, 1, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(83, 1, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(93, 1, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(103, 1, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(113, 1, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(123, 1, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(133, 1, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(73, 15, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(83, 15, 9, 13), c)
                        Case "J" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(93, 15, 9, 13), c)
                        Case "K" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(103, 15, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(113, 15, 9, 13), c)
                        Case "M" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(123, 15, 9, 13), c)
                        Case "N" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(133, 15, 9, 13), c)
                        Case "O" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(73, 29, 9, 13), c)
                        Case "P" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(83, 29, 9, 13), c)
                        Case "Q" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(93, 29, 9, 13), c)
                        Case "R" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(103, 29, 9, 13), c)
                        Case "S" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(113, 29, 9, 13), c)
                        Case "T" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(123, 29, 9, 13), c)
                        Case "U" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(133, 29, 9, 13), c)
                        Case "V" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(73, 43, 9, 13), c)
                        Case "W" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(83, 43, 9, 13), c)
                        Case "X" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(93, 43, 9, 13), c)
                        Case "Y" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(103, 43, 9, 13), c)
                        Case "Z" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(113, 43, 9, 13), c)

                        ' Lowercase cells use the same seven-per-row layout at x = 1 to 61 and y =
                        ' 73 to 115.
                        Case "a" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(1, 73, 9, 13), c)
                        Case "b" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(11, 73, 9, 13), c)
                        Case "c" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(21, 73, 9, 13), c)
                        Case "d" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(31, 73, 9, 13), c)
                        Case "e" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(41, 73, 9, 13), c)
                        Case "f" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(51, 73, 9, 13), c)
                        ' 'g' is placed two pixels lower than the other letters in its row.
                        Case "g" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15 + 2), 9, 13), New Rectangle(61, 73, 9, 13), c)
                        Case "h" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(1, 87, 9, 13), c)
                        Case "i" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(11, 87, 9, 13), c)
                        Case "j" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(21, 87, 9, 13), c)
                        Case "k" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(31, 87, 9, 13), c)
                        Case "l" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(41, 87, 9, 13), c)
                        Case "m" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(51, 87, 9, 13), c)
                        Case "n" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(61, 87, 9, 13), c)
                        Case "o" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(1, 101, 9, 13), c)
                        ' 'p' and 'q' are placed three pixels lower than the other letters, and
                        ' 'y' two pixels lower.
                        Case "p" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15 + 3), 9, 13), New Rectangle(11, 101, 9, 13), c)
                        Case "q" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15 + 3), 9, 13), New Rectangle(21, 101, 9, 13), c)
                        Case "r" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(31, 101, 9, 13), c)
                        Case "s" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(41, 101, 9, 13), c)
                        Case "t" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(51, 101, 9, 13), c)
                        Case "u" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(61, 101, 9, 13), c)
                        Case "v" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(1, 115, 9, 13), c)
                        Case "w" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(11, 115, 9, 13), c)
                        Case "x" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(21, 115, 9, 13), c)
                        Case "y" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15 + 2), 9, 13), New Rectangle(31, 115, 9, 13), c)
                        Case "z" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(41, 115, 9, 13), c)
                        ' '.' and ',' share the cell at (123, 43).
                        Case "." : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(123, 43, 9, 13), c)
                        Case "!" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(133, 43, 9, 13), c)
                        Case "?" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(73, 57, 9, 13), c)
                        Case "$" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(113, 57, 9, 13), c)
                        ' The comma draws the full-stop cell twice, the second copy one pixel
                        ' right and one pixel up, within the same slot.
                        Case "," : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(123, 43, 9, 13), c)
                                   Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort + 1, (Vert * 15) - 1, 9, 13), New Rectangle(123, 43, 9, 13), c)
                        ' A space in lang 0 draws the cell at (133, 57), the same cell lang 7 uses
                        ' for '-' and lang 8 for a space.
                        Case " " : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(133, 57, 9, 13), c)
                        Case "'" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 15), 9, 13), New Rectangle(103, 57, 9, 13), c)

                        ' Lang 0 digits and all the other scripts use a 14-pixel row step, while
                        ' lang 0 letters use 15. On row 3 a letter starts at y = 45 and a digit at
                        ' y = 42.
                        Case "0" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 29, 9, 13), c)
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 29, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 29, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 29, 9, 13), c)
                        Case "4" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 29, 9, 13), c)
                        Case "5" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 43, 9, 13), c)
                        Case "6" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 43, 9, 13), c)
                        Case "7" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 43, 9, 13), c)
                        Case "8" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 43, 9, 13), c)
                        Case "9" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 43, 9, 13), c)

                    End Select
                ' Dortero cells occupy x = 145 to 205, seven to a row, starting at y = 1. The
                ' sixteen cases match the sixteen characters of Dortero_Alphabet.
                Case 1
                    Select Case ltr.Substring(j, 1)
                        Case "|" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 1, 9, 13), c)
                        Case "-" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 1, 9, 13), c)
                        Case "\" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 1, 9, 13), c)
                        Case "/" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 1, 9, 13), c)
                        Case "o" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 1, 9, 13), c)
                        Case "n" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 1, 9, 13), c)
                        Case "u" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 1, 9, 13), c)
                        Case "(" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 15, 9, 13), c)
                        Case ")" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 15, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 15, 9, 13), c)
                        Case "]" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 15, 9, 13), c)
                        Case "Γ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 15, 9, 13), c)
                        Case "T" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 15, 9, 13), c)
                        Case "+" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 15, 9, 13), c)
                        Case "X" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 29, 9, 13), c)
                        Case "Π" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 29, 9, 13), c)
                    End Select
                ' Djelv uses the cells at x = 1 to 61. The five separator substitutes are listed
                ' first, then the characters of the three pools.
                Case 2
                    Select Case ltr.Substring(j, 1)
                        ' The separator Λ takes cell (1, 1), and the other four separators sit on
                        ' the row at y = 57 from x = 11.
                        Case "Λ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 1, 9, 13), c)
                        Case "~" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 57, 9, 13), c)
                        Case "/" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 57, 9, 13), c)
                        Case "\" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 57, 9, 13), c)
                        Case "°" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 57, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 1, 9, 13), c)
                        Case "[" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 1, 9, 13), c)
                        Case "л" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 1, 9, 13), c)
                        Case "д" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 1, 9, 13), c)
                        Case "Γ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 1, 9, 13), c)
                        Case "ο" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 1, 9, 13), c)
                        Case "|" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 15, 9, 13), c)
                        Case "χ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 15, 9, 13), c)
                        Case "щ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 15, 9, 13), c)
                        Case "ф" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 15, 9, 13), c)
                        Case "l" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 15, 9, 13), c)
                        Case "S" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 15, 9, 13), c)
                        Case "Z" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 15, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 29, 9, 13), c)
                        Case "9" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 29, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 29, 9, 13), c)
                        Case "&" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 29, 9, 13), c)
                        Case "Ψ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 29, 9, 13), c)
                        Case "Δ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 29, 9, 13), c)
                        Case "?" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 29, 9, 13), c)
                        Case "ç" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 43, 9, 13), c)
                        Case "i" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 43, 9, 13), c)
                        Case "n" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 43, 9, 13), c)
                        Case "т" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 43, 9, 13), c)
                        Case "Ξ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 43, 9, 13), c)
                        Case "6" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 43, 9, 13), c)
                        Case "ε" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 43, 9, 13), c)
                    End Select
                ' Ourti digits '0' to '9' map to cells starting at (73, 73). Since '0' is the gap
                ' between words, gaps draw a visible glyph.
                Case 3
                    Select Case ltr.Substring(j, 1)
                        Case "0" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 73, 9, 13), c)
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 73, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 73, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 73, 9, 13), c)
                        Case "4" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 73, 9, 13), c)
                        Case "5" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 73, 9, 13), c)
                        Case "6" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 73, 9, 13), c)
                        Case "7" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 87, 9, 13), c)
                        Case "8" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 87, 9, 13), c)
                        Case "9" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 87, 9, 13), c)
                    End Select
                ' Blob text uses its own grid, overriding Vert and Hort for this character only;
                ' the next character starts again from lngth.
                Case 4
                    ' 136 characters per row, so j = 140 falls on row 1.
                    Vert = CInt(Math.Floor(j / 136))
                    ' Five-pixel slots are half the usual width, so 136 slots span 680 pixels, the
                    ' same width as 68 ten-pixel slots. A nine-pixel glyph overlaps the next slot
                    ' by four pixels. The texture height still comes from lngth 68, which gives at
                    ' least as many rows as this grid uses.
                    Hort = (j Mod 136) * 5
                    Select Case ltr.Substring(j, 1)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 129, 9, 13), c)
                        Case "Ö" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 129, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 129, 9, 13), c)
                        Case "O" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 129, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 129, 9, 13), c)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 129, 9, 13), c)
                        Case "N" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 129, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 87, 9, 13), c)
                        ' Pitch digits are drawn at Hort - 5, the slot of the preceding character,
                        ' which LangProcedural case 4 always makes the symbol. For "B2 A0", 'B'
                        ' and '2' both land at x = 0, the space at 10 draws nothing, 'A' lands at
                        ' 15, and '0' draws nothing.
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort - 5, (Vert * 14), 9, 13), New Rectangle(51, 115, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort - 5, (Vert * 14), 9, 13), New Rectangle(61, 115, 9, 13), c)
                        ' '3' layers both the '1' and '2' cells in the same place. '0' has no
                        ' case, so pitch 0 leaves the symbol unmarked.
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort - 5, (Vert * 14), 9, 13), New Rectangle(51, 115, 9, 13), c)
                                   Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort - 5, (Vert * 14), 9, 13), New Rectangle(61, 115, 9, 13), c)
                    End Select
                ' Lang 5 draws the cell at (73, 57), the lang 0 '?' cell, for every character,
                ' spaces included.
                Case 5
                    Select Case ltr.Substring(j, 1)
                        Case Else : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 57, 9, 13), c)
                    End Select
                Case 6
                ' Lang 7 covers the ten digits and the '-' that LangProcedural case 7 writes.
                Case 7
                    Select Case ltr.Substring(j, 1)
                        Case "0" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 57, 9, 13), c)
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 57, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 57, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 73, 9, 13), c)
                        Case "4" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 73, 9, 13), c)
                        Case "5" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 73, 9, 13), c)
                        Case "6" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 73, 9, 13), c)
                        Case "7" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 73, 9, 13), c)
                        Case "8" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 73, 9, 13), c)
                        Case "9" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 73, 9, 13), c)
                        Case "-" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 57, 9, 13), c)
                    End Select
                ' Lang 8 covers the twelve Daalv_Language characters and the space between words.
                Case 8
                    Select Case ltr.Substring(j, 1)
                        Case "r" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 87, 9, 13), c)
                        Case "j" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 87, 9, 13), c)
                        Case "Z" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 87, 9, 13), c)
                        Case "_" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 87, 9, 13), c)
                        Case "|" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 87, 9, 13), c)
                        Case "q" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 87, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 87, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 101, 9, 13), c)
                        Case "w" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 101, 9, 13), c)
                        Case "S" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 101, 9, 13), c)
                        Case "o" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 101, 9, 13), c)
                        Case "K" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 101, 9, 13), c)
                        Case " " : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 57, 9, 13), c)
                    End Select
                ' Lang 9 maps '1' to '9' and 'A' to 'G'. It has no case for '0' or for a space.
                Case 9
                    Select Case ltr.Substring(j, 1)
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 101, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 101, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 115, 9, 13), c)
                        Case "4" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 115, 9, 13), c)
                        Case "5" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 115, 9, 13), c)
                        Case "6" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 115, 9, 13), c)
                        Case "7" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 115, 9, 13), c)
                        Case "8" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 115, 9, 13), c)
                        Case "9" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 115, 9, 13), c)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 129, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 129, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 129, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 129, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 129, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 129, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 129, 9, 13), c)
                    End Select
                ' Lang 10 maps '0' to '9' and 'A' to 'F'.
                Case 10
                    Select Case ltr.Substring(j, 1)
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 101, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 101, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 101, 9, 13), c)
                        Case "4" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 101, 9, 13), c)
                        Case "5" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 101, 9, 13), c)
                        Case "6" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 101, 9, 13), c)
                        Case "7" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 101, 9, 13), c)
                        Case "8" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 115, 9, 13), c)
                        Case "9" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 115, 9, 13), c)
                        Case "0" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 115, 9, 13), c)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 115, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 115, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 115, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 115, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 129, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 129, 9, 13), c)
                    End Select
                ' Codes 11 and 12 draw nothing, so their texture holds only the black fill.
                Case 11
                Case 12
                ' Lang 13, like lang 5, draws the (73, 57) cell for every character.
                Case 13
                    Select Case ltr.Substring(j, 1)
                        Case Else : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 57, 9, 13), c)
                    End Select
                ' Lang 14 covers the digits '1' to '5' of Alaberek_Language.
                Case 14
                    Select Case ltr.Substring(j, 1)
                        Case "1" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 129, 9, 13), c)
                        Case "2" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 129, 9, 13), c)
                        Case "3" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 129, 9, 13), c)
                        Case "4" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 129, 9, 13), c)
                        Case "5" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 129, 9, 13), c)
                    End Select
                ' Metaxani letters 'A' to 'Z' use x = 1 to 61, seven per row, from y = 145.
                ' Lowercase and other characters are not drawn.
                Case 15
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 145, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 145, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 145, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 145, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 145, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 145, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 145, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 159, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 159, 9, 13), c)
                        Case "J" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 159, 9, 13), c)
                        Case "K" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 159, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 159, 9, 13), c)
                        Case "M" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 159, 9, 13), c)
                        Case "N" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 159, 9, 13), c)
                        Case "O" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 173, 9, 13), c)
                        Case "P" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 173, 9, 13), c)
                        Case "Q" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 173, 9, 13), c)
                        Case "R" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 173, 9, 13), c)
                        Case "S" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 173, 9, 13), c)
                        Case "T" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 173, 9, 13), c)
                        Case "U" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 173, 9, 13), c)
                        Case "V" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 187, 9, 13), c)
                        Case "W" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 187, 9, 13), c)
                        Case "X" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 187, 9, 13), c)
                        Case "Y" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 187, 9, 13), c)
                        Case "Z" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 187, 9, 13), c)
                    End Select
                ' Ghali continues the same block after Metaxani's 'Z' at (41, 187), starting at
                ' (51, 187).
                Case 16
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 187, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 187, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(1, 201, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(11, 201, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(21, 201, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(31, 201, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(41, 201, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(51, 201, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(61, 201, 9, 13), c)
                    End Select
                ' Trouout's seven letters fill one row at y = 145 from x = 73.
                Case 17
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 145, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 145, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 145, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 145, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 145, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 145, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 145, 9, 13), c)
                    End Select
                ' Zmronya's fourteen letters take two rows starting at (73, 159).
                Case 18
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 159, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 159, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 159, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 159, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 159, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 159, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 159, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 173, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 173, 9, 13), c)
                        Case "J" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 173, 9, 13), c)
                        Case "K" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 173, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 173, 9, 13), c)
                        Case "M" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 173, 9, 13), c)
                        Case "N" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 173, 9, 13), c)
                    End Select
                ' Eirini's four letters sit at y = 187 from x = 73.
                Case 19
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 187, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 187, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 187, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 187, 9, 13), c)
                    End Select
                ' Enotita starts after Eirini's 'D' at (113, 187). It runs to 'J' at (133, 201),
                ' then continues in the x = 145 column at y = 145 for 'K' to 'M'.
                Case 20
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 187, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 187, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 187, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(73, 201, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(83, 201, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(93, 201, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(103, 201, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(113, 201, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(123, 201, 9, 13), c)
                        Case "J" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(133, 201, 9, 13), c)
                        Case "K" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 145, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 145, 9, 13), c)
                        Case "M" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 145, 9, 13), c)
                    End Select
                ' Ouitmer continues in the x = 145 block, starting at (175, 145).
                Case 21
                    Select Case ltr.Substring(j, 1)
                        Case "A" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 145, 9, 13), c)
                        Case "B" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 145, 9, 13), c)
                        Case "C" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 145, 9, 13), c)
                        Case "D" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 145, 9, 13), c)
                        Case "E" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 159, 9, 13), c)
                        Case "F" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 159, 9, 13), c)
                        Case "G" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 159, 9, 13), c)
                        Case "H" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 159, 9, 13), c)
                        Case "I" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 159, 9, 13), c)
                    End Select
                ' Identical to lang 1, cell for cell.
                Case 22
                    Select Case ltr.Substring(j, 1)
                        Case "|" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 1, 9, 13), c)
                        Case "-" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 1, 9, 13), c)
                        Case "\" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 1, 9, 13), c)
                        Case "/" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 1, 9, 13), c)
                        Case "o" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 1, 9, 13), c)
                        Case "n" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 1, 9, 13), c)
                        Case "u" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 1, 9, 13), c)
                        Case "(" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 15, 9, 13), c)
                        Case ")" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 15, 9, 13), c)
                        Case "L" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(165, 15, 9, 13), c)
                        Case "]" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(175, 15, 9, 13), c)
                        Case "Γ" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(185, 15, 9, 13), c)
                        Case "T" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(195, 15, 9, 13), c)
                        Case "+" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(205, 15, 9, 13), c)
                        Case "X" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(145, 29, 9, 13), c)
                        Case "Π" : Call DrawLive.Modify(Textures.TRANSLATE, New Rectangle(Hort, (Vert * 14), 9, 13), New Rectangle(155, 29, 9, 13), c)
                    End Select

            End Select
        Next

        ' txture now refers to whatever Retrieve returns after the Modify calls above.
        txture = DrawLive.Retrieve
        ' The result of Transparancy replaces txture and is what the caller receives. It is given
        ' the same Color.Black used for the background fill.
        txture = DrawLive.Transparancy(txture, Color.Black)

        Return txture
    End Function
End Class
End Namespace

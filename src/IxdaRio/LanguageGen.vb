' Generates text in invented scripts and renders it as glyph images. LangProcedural picks a script
' by number and rewrites punctuation. At each word boundary it hands RNG.Fixed a running sum of
' character codes, then draws a run of characters from that script's shared alphabet string.
' DrawLang takes such a string and the same script number and copies one 9×13 cell of
' Textures.TRANSLATE per known character onto a new texture, in fixed-width rows. The two methods
' must agree on the character set: a character DrawLang has no case for keeps its slot but stays
' blank.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Namespace IxdaRio
''' <summary>
''' Holds no state apart from the shared alphabet strings below, which both methods read. Editing
''' one changes what LangProcedural emits, and DrawLang only draws the characters it has a case for.
''' </summary>
Public Class LanguageGen

    Public Shared Djelv_Alphabet As String = ""
    ''' <summary>
    ''' Consonant pool used by the Djelv syllable patterns, together with Djelv_ConstB and
    ''' Djelv_Vowels. DrawLang's Djelv branch has a cell for every character here.
    ''' </summary>
    Public Shared Djelv_ConstA As String = "3[Γο|щфlH9ΨΔçnтΞ6"
    Public Shared Djelv_ConstB As String = "лдχZ&i"
    ''' <summary>
    ''' Contains '?', but LangProcedural rewrites any '?' in the input to '\' before building
    ''' output. So a '?' in Djelv output always comes from this vowel pool and is drawn as a vowel
    ''' glyph.
    ''' </summary>
    Public Shared Djelv_Vowels As String = "SF?ε"
    ''' <summary>
    ''' These are the same five marks that the Djelv branch substitutes for space and punctuation
    ''' and copies into its output as word boundaries.
    ''' </summary>
    Public Shared Djelv_Special As String = "Λ~/\°"

    ''' <summary>
    ''' Sixteen characters, so valid Substring indexes run from 0 to 15. DrawLang's Dortero branch
    ''' has a cell for each one.
    ''' </summary>
    Public Shared Dortero_Alphabet As String = "|-\/onu()L]ΓT+XΠ"
    ''' <summary>
    ''' Each Blob step writes one symbol from here followed by one pitch digit from Blob_Pitch.
    ''' DrawLang lays the digit over the symbol before it.
    ''' </summary>
    Public Shared Blob_Symbol As String = "BÖOEIANL"
    ''' <summary>
    ''' In DrawLang, '1' and '2' are single marks and '3' draws both of them, while '0' draws
    ''' nothing, leaving the symbol bare.
    ''' </summary>
    Public Shared Blob_Pitch As String = "0123"

    ''' <summary>
    ''' LangProcedural indexes this string from 1, so '0' is never picked as a glyph and appears in
    ''' Ourti output only as the word separator.
    ''' </summary>
    Public Shared Ourti_Pitch As String = "0123456789"

    ''' <summary>
    ''' Fifteen characters, so the index range used with it is 0 to 14.
    ''' </summary>
    Public Shared Ryz_Alphabet As String = "123457890ABCDEF"
    Public Shared Slugs_Language As String = ""
    ''' <summary>
    ''' Twelve characters, each with its own cell in DrawLang's Daalv branch.
    ''' </summary>
    Public Shared Daalv_Language As String = "rjZ_|q3LwSoK"

    ''' <summary>
    ''' Sixteen characters: digits 1 to 9 and letters A to G, matched case for case in DrawLang.
    ''' </summary>
    Public Shared Dllv_Language As String = "123456789ABCDEFG"
    Public Shared Smokg_Language As String = ""
    ''' <summary>
    ''' Five digits, drawn two at a time per step in LangProcedural.
    ''' </summary>
    Public Shared Alaberek_Language As String = "12345"
    ''' <summary>
    ''' The 26 capital letters, matched cell for cell in DrawLang's Metaxani branch.
    ''' </summary>
    Public Shared Metaxani_Language As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    ''' <summary>
    ''' Returns text in the script numbered Alien. Word is passed ByVal, so the punctuation
    ''' rewriting only touches the local copy. Scripts with an empty branch, including 0, return an
    ''' empty string, and so does any number outside 0 to 15.
    ''' </summary>
    Public Shared Function LangProcedural(ByVal Word As String, ByVal Alien As Integer) As String
        ' Output accumulates here across all word boundaries and is returned unchanged at the end.
        Dim Temp As String = ""
        Select Case Alien
            Case 0 'Human      
            Case 1 'Dortero
                ' Value is a running total that is never reset between words, so the number handed
                ' over for a word depends on all earlier characters too. Example: for "ab cd ",
                ' the first boundary (i = 2) adds 97 + 98 + 32 = 227, and the second (i = 5) adds
                ' 99 + 100 + 32, making Value 458.
                Dim Value As Integer = 0
                ' Coun marks where the current word starts; it moves just past each boundary.
                Dim Coun As Integer = 0
                ' Question marks, exclamation marks and full stops become spaces so that they end
                ' a word. Commas and apostrophes are deleted, which merges them into the
                ' surrounding word.
                Word = Word.Replace("?", " ") : Word = Word.Replace("!", " ")
                Word = Word.Replace(".", " ") : Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                ' Output is produced only when a space is reached, so characters after the last
                ' space add nothing. For example, "hi there" yields one block, for "hi ", while
                ' "hi there." yields two because the full stop became a space.
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        ' The range Coun to i is inclusive, so the boundary space itself (code 32)
                        ' is summed along with the word.
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        ' The return value is discarded. This is the one call per word that passes
                        ' Value and True, and it comes before the calls below that choose the run
                        ' length and the characters.
                        RNG.Fixed(0, 1, Value, True)
                        ' The loop runs 0 To Len, so Len + 1 characters are written. Taking the
                        ' first two arguments as inclusive bounds, as the Substring calls rely on,
                        ' Len = 0 gives one character and Len = 31 gives 32.
                        Dim Len As Integer = RNG.Fixed(0, 31, 0, False) : For x As Integer = 0 To Len
                            ' Substring(index, 1) extracts one character. Using Length - 1 as the
                            ' upper argument keeps the index inside the alphabet.
                            Temp &= Dortero_Alphabet.Substring(RNG.Fixed(0, Dortero_Alphabet.Length - 1, 0, False), 1)
                        Next
                        ' The five-bar separator is added only when this space is not the last
                        ' character. So "ab cd." ends with the second block and no separator,
                        ' because its final full stop became the last space.
                        If i < Word.Length - 1 Then Temp &= "|||||"
                        Coun = i + 1
                    End If
                Next
            ' Djelv keeps punctuation as visible marks instead of turning it into plain spaces.
            Case 2 'Djelv
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                ' The mapping is '?' to '\', '!' to '/', ',' to '°', the apostrophe to '~' and
                ' space to 'Λ', while full stops simply vanish. A sentence-final word therefore
                ' needs a following mark to produce output.
                Word = Word.Replace("?", "\") : Word = Word.Replace("!", "/")
                Word = Word.Replace(".", "") : Word = Word.Replace(",", "°") : Word = Word.Replace("'", "~")
                Word = Word.Replace(" ", "Λ")
                For i As Integer = 0 To Word.Length - 1
                    ' Any of the five marks ends a word. For example, "yes, no" becomes "yes°Λno":
                    ' the '°' closes "yes", the 'Λ' closes an empty word whose sum is just its own
                    ' code, and "no" has no closing mark, so it yields nothing.
                    If Word(i) = "Λ" Or Word(i) = "~" Or Word(i) = "/" Or Word(i) = "\" Or Word(i) = "°" Then
                        ' The mark is written before the syllables of the word it closes, so each
                        ' block reads as the mark followed by that word's syllables.
                        Temp &= Word(i)
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 7 gives one to eight two-character syllables. With Len =
                        ' 0, the single syllable is both first and last and uses the edge pattern
                        ' set.
                        Dim Len As Integer = RNG.Fixed(0, 7, 0, False) : For j As Integer = 0 To Len
                            ' First and last syllables choose among six patterns, inner ones among
                            ' the first five only. So the consonant-consonant pattern of case 5
                            ' only ever appears at the edges of a run.
                            If j = 0 Or j = Len Then
                                ' Each syllable makes three RNG.Fixed calls: one here to choose
                                ' the pattern and one per character to choose its index within a
                                ' pool.
                                Select Case RNG.Fixed(0, 5, 0, False)
                                    ' Case 0 is consonant then vowel. Cases 1 to 4 vary which pool
                                    ' comes first, and case 4 is two vowels.
                                    Case 0 : Temp &= Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1) : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 1 : Temp &= Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1) : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 2 : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1) : Temp &= Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                    Case 3 : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1) : Temp &= Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                    Case 4 : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1) : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 5 : Temp &= Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1) : Temp &= Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                End Select
                            Else
                                ' Same first five patterns as at the edges, drawn with upper
                                ' argument 4, which leaves out the ConstB-ConstA pattern.
                                Select Case RNG.Fixed(0, 4, 0, False)
                                    Case 0 : Temp &= Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1) : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 1 : Temp &= Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1) : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                    Case 2 : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1) : Temp &= Djelv_ConstA.Substring(RNG.Fixed(0, Djelv_ConstA.Length - 1, 0, False), 1)
                                    Case 3 : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1) : Temp &= Djelv_ConstB.Substring(RNG.Fixed(0, Djelv_ConstB.Length - 1, 0, False), 1)
                                    Case 4 : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1) : Temp &= Djelv_Vowels.Substring(RNG.Fixed(0, Djelv_Vowels.Length - 1, 0, False), 1)
                                End Select
                            End If
                        Next
                        ' The next word starts after the mark, so the mark is summed only once, in
                        ' the word it closes.
                        Coun = i + 1
                    End If
                Next
            ' Ourti encodes words as runs of digits, with '0' between words and "99" flagging
            ' exclamations.
            Case 3 'Ourti
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                ' '?' and '.' become spaces, but '!' is left in place because it acts as a
                ' boundary of its own that writes an extra marker.
                Word = Word.Replace("?", " ") : Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    ' An exclamation mark ends the word like a space does, and it also puts "99"
                    ' in front of that word's digits. Its own code is included in the sum.
                    If Word(i) = " " Or Word(i) = "!" Then
                        If Word(i) = "!" Then
                            Temp &= "99"
                        End If
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 13 gives 1 to 14 digits per word.
                        Dim Len As Integer = RNG.Fixed(0, 13, 0, False) : For x As Integer = 0 To Len
                            ' The lower argument 1 restricts the digits to '1' through '9', which
                            ' keeps '0' distinct as the separator.
                            Temp &= Ourti_Pitch.Substring(RNG.Fixed(1, Ourti_Pitch.Length - 1, 0, False), 1)
                        Next
                        ' The separator is skipped when the boundary is the last character, so
                        ' output never ends in '0'.
                        If i < Word.Length - 1 Then Temp &= "0"
                        Coun = i + 1
                    End If
                Next
            ' Blob writes symbol-and-pitch pairs, with punctuation handled as in the Dortero
            ' branch.
            Case 4 'Blob
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                Word = Word.Replace("?", " ") : Word = Word.Replace("!", " ") : Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 5 gives one to six pairs, so a block is 2 to 12 characters
                        ' long.
                        Dim Len As Integer = RNG.Fixed(0, 5, 0, False) : For x As Integer = 0 To Len
                            ' Because the pitch digit always directly follows its symbol, DrawLang
                            ' can draw each digit over the character just before it.
                            Temp &= Blob_Symbol.Substring(RNG.Fixed(0, Blob_Symbol.Length - 1, 0, False), 1) & Blob_Pitch.Substring(RNG.Fixed(0, Blob_Pitch.Length - 1, 0, False), 1)
                        Next
                        ' A single space separates blocks. DrawLang has no cell for it, so it
                        ' shows as a gap.
                        If i < Word.Length - 1 Then Temp &= " "
                        Coun = i + 1
                    End If
                Next
            ' No text is built for this script, so an empty string is returned. DrawLang's branch
            ' 5 draws one fixed cell per character, which draws nothing for this empty result.
            Case 5 'Slugs

            Case 6 'Energy

            ' Every character, including spaces and punctuation, is replaced by its UTF-16 code in
            ' decimal, with '-' between codes. For example, "Hi!" becomes "72-105-33". There is no
            ' boundary test, so nothing is dropped, and no RNG.Fixed call is made.
            Case 7 'Tarup
                For i As Integer = 0 To Word.Length - 1
                    Temp &= AscW(Word(i))
                    ' The dash goes only between codes, never after the last one.
                    If i < Word.Length - 1 Then Temp &= "-"
                Next
            ' Daalv follows the Dortero pattern with its own alphabet and a single-space
            ' separator.
            Case 8 'Daalv
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                Word = Word.Replace("?", " ") : Word = Word.Replace("!", " ") : Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 8 gives one to nine characters per word.
                        Dim Len As Integer = RNG.Fixed(0, 8, 0, False) : For x As Integer = 0 To Len
                            Temp &= Daalv_Language.Substring(RNG.Fixed(0, Daalv_Language.Length - 1, 0, False), 1)
                        Next
                        ' DrawLang gives this separator space a visible cell, unlike most scripts.
                        If i < Word.Length - 1 Then Temp &= " "
                        Coun = i + 1
                    End If
                Next
            ' Dllv deletes '?', '!' and '.' instead of turning them into spaces.
            Case 9 'Dllv
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                ' Because of this, a final word counts only when a literal space follows it: "go
                ' now." yields a block for "go " alone.
                Word = Word.Replace("?", "") : Word = Word.Replace("!", "") : Word = Word.Replace(".", "")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 9 gives one to ten characters per word.
                        Dim Len As Integer = RNG.Fixed(0, 9, 0, False) : For x As Integer = 0 To Len
                            Temp &= Dllv_Language.Substring(RNG.Fixed(0, Dllv_Language.Length - 1, 0, False), 1)
                        Next
                        If i < Word.Length - 1 Then Temp &= " "
                        Coun = i + 1
                    End If
                Next
            ' Ryzian follows the same word-to-block pattern, drawing from Ryz_Alphabet.
            Case 10 'Ryzian
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                Word = Word.Replace("?", " ") : Word = Word.Replace("!", " ") : Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 12 gives one to thirteen characters per word.
                        Dim Len As Integer = RNG.Fixed(0, 12, 0, False) : For x As Integer = 0 To Len
                            Temp &= Ryz_Alphabet.Substring(RNG.Fixed(0, Ryz_Alphabet.Length - 1, 0, False), 1)
                        Next
                        If i < Word.Length - 1 Then Temp &= " "
                        Coun = i + 1
                    End If
                Next
            ' Like cases 5 and 6, cases 11, 12 and 13 build nothing and return an empty string.
            Case 11 'Smokg

            Case 12 'Machine

            Case 13 'Huut

            ' Alaberek uses the same boundary handling but writes digit pairs.
            Case 14 'Meluk/Alaberek
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                Word = Word.Replace("?", " ") : Word = Word.Replace("!", " ") : Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Each step writes two digits, so Len from 0 to 5 gives 2 to 12 digits per
                        ' word. The two digits are drawn independently and may repeat.
                        Dim Len As Integer = RNG.Fixed(0, 5, 0, False) : For x As Integer = 0 To Len
                            Temp &= Alaberek_Language.Substring(RNG.Fixed(0, Alaberek_Language.Length - 1, 0, False), 1)
                            Temp &= Alaberek_Language.Substring(RNG.Fixed(0, Alaberek_Language.Length - 1, 0, False), 1)
                        Next
                        If i < Word.Length - 1 Then Temp &= " "
                        Coun = i + 1
                    End If
                Next
            ' Metaxani follows the same pattern with capital letters.
            Case 15 'Metaxani
                Dim Value As Integer = 0
                Dim Coun As Integer = 0
                Word = Word.Replace("?", " ") : Word = Word.Replace("!", " ") : Word = Word.Replace(".", " ")
                Word = Word.Replace(",", "") : Word = Word.Replace("'", "")
                For i As Integer = 0 To Word.Length - 1
                    If Word(i) = " " Then
                        For x As Integer = Coun To i
                            Value += AscW(Word(x))
                        Next
                        RNG.Fixed(0, 1, Value, True)
                        ' Len from 0 to 16 gives one to seventeen letters per word.
                        Dim Len As Integer = RNG.Fixed(0, 16, 0, False) : For x As Integer = 0 To Len
                            Temp &= Metaxani_Language.Substring(RNG.Fixed(0, Metaxani_Language.Length - 1, 0, False), 1)
                        Next
                        If i < Word.Length - 1 Then Temp &= " "
                        Coun = i + 1
                    End If
                Next
        End Select
        ' For every branch that builds no text, this is still the empty string it started as.
        Return Temp

    End Function

    ''' <summary>
    ''' Renders ltr as glyphs for script lang, using the same numbering as LangProcedural's Alien.
    ''' The returned texture has the black background passed through Transparancy.
    ''' </summary>
    Public Shared Function DrawLang(ByVal ltr As String, ByVal lang As Integer, ByVal c As Color) As Texture2D
        Dim linee As Integer = 0
        ' The / operator divides in floating point, and assigning the result to Integer rounds to
        ' nearest with ties to even. So 100 characters give 1.47 → 1 and 170 give 2.5 → 2. For
        ' every length, this is at least the row index of the last character, floor((Length - 1) /
        ' 68).
        linee = ltr.Length / 68

        ' Width is fixed at 1000 pixels, while a full row of 68 cells spans 680. Height allows 15
        ' pixels per row; glyphs are drawn 14 pixels apart and are 13 pixels tall.
        Dim lang_b As Texture2D = New Texture2D(Globals.Graphics.GraphicsDevice, 1000, 15 + (linee * 15))
        ' The caller's colour is replaced here, so every glyph below is tinted white.
        c = Color.White
        ' DrawLive receives the target texture before any Modify call, and the calls below depend
        ' on that order.
        DrawLive.Send(lang_b)
        ' A 1×1 source rectangle from Textures.Null is drawn over the full destination rectangle
        ' with a black tint. This gives the background colour that Transparancy is later given.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, lang_b.Width, lang_b.Height), New Rectangle(0, 0, 1, 1), Color.Black)

        Dim linecount As Integer = 0
        Dim linepos As Integer = 0
        For i As Integer = 0 To ltr.Length - 1
            ' Each index maps to a 10-pixel column and a 14-pixel row. For example, i = 70 gives
            ' row 1 at x = 20, y = 14.
            linecount = Math.Floor(i / 68)
            ' Positions advance for every character, so a character with no case below still
            ' leaves a blank 10-pixel slot.
            linepos = (i Mod 68) * 10
            Select Case lang
                Case 0 'Human
                Case 1 'Dortero
                    Select Case ltr.Substring(i, 1)
                        ' Each Dortero character copies its own 9×13 cell from Textures.TRANSLATE.
                        ' Cells in a row of the atlas sit 10 pixels apart, for example '|' at x
                        ' 145 and '-' at 155.
                        Case "|" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 1, 9, 13), c)
                        Case "-" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 1, 9, 13), c)
                        Case "\" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 1, 9, 13), c)
                        Case "/" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 1, 9, 13), c)
                        Case "o" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 1, 9, 13), c)
                        Case "n" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 1, 9, 13), c)
                        Case "u" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 1, 9, 13), c)
                        Case "(" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 15, 9, 13), c)
                        Case ")" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 15, 9, 13), c)
                        Case "L" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 15, 9, 13), c)
                        Case "]" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 15, 9, 13), c)
                        Case "Γ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 15, 9, 13), c)
                        Case "T" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 15, 9, 13), c)
                        Case "+" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 15, 9, 13), c)
                        Case "X" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 29, 9, 13), c)
                        Case "Π" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 29, 9, 13), c)
                    End Select

                Case 2 'Djelv
                    Select Case ltr.Substring(i, 1)
                        ' Djelv has cells for the five boundary marks and every character in the
                        ' three pools, so nothing the Djelv branch of LangProcedural emits is left
                        ' blank.
                        Case "Λ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 1, 9, 13), c)
                        Case "~" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 57, 9, 13), c)
                        Case "/" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 57, 9, 13), c)
                        Case "\" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 57, 9, 13), c)
                        Case "°" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 57, 9, 13), c)

                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 1, 9, 13), c)
                        Case "[" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 1, 9, 13), c)
                        Case "л" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 1, 9, 13), c)
                        Case "д" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 1, 9, 13), c)
                        Case "Γ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 1, 9, 13), c)
                        Case "ο" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 1, 9, 13), c)
                        Case "|" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 15, 9, 13), c)
                        Case "χ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 15, 9, 13), c)
                        Case "щ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 15, 9, 13), c)
                        Case "ф" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 15, 9, 13), c)
                        Case "l" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 15, 9, 13), c)
                        Case "S" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 15, 9, 13), c)
                        Case "Z" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 15, 9, 13), c)
                        Case "H" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 29, 9, 13), c)
                        Case "9" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 29, 9, 13), c)
                        Case "F" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 29, 9, 13), c)
                        Case "&" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 29, 9, 13), c)
                        Case "Ψ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 29, 9, 13), c)
                        Case "Δ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 29, 9, 13), c)
                        Case "?" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 29, 9, 13), c)
                        Case "ç" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 43, 9, 13), c)
                        Case "i" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 43, 9, 13), c)
                        Case "n" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 43, 9, 13), c)
                        Case "т" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 43, 9, 13), c)
                        Case "Ξ" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 43, 9, 13), c)
                        Case "6" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 43, 9, 13), c)
                        Case "ε" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 43, 9, 13), c)
                    End Select

                Case 3 'Ourti
                    Select Case ltr.Substring(i, 1)
                        ' All ten digits have cells, including the '0' separator and the "99"
                        ' exclamation prefix.
                        Case "0" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 73, 9, 13), c)
                        Case "1" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(83, 73, 9, 13), c)
                        Case "2" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(93, 73, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(103, 73, 9, 13), c)
                        Case "4" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(113, 73, 9, 13), c)
                        Case "5" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(123, 73, 9, 13), c)
                        Case "6" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(133, 73, 9, 13), c)
                        Case "7" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 87, 9, 13), c)
                        Case "8" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(83, 87, 9, 13), c)
                        Case "9" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(93, 87, 9, 13), c)
                    End Select
                Case 4 'Blob
                    ' Blob overrides the grid: 136 characters per row at 5-pixel steps, so a
                    ' symbol and its pitch digit together fill 10 pixels.
                    linecount = Math.Floor(i / 136)
                    linepos = (i Mod 136) * 5
                    Select Case ltr.Substring(i, 1)
                        Case "B" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 129, 9, 13), c)
                        Case "Ö" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 129, 9, 13), c)
                        Case "E" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 129, 9, 13), c)
                        Case "O" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 129, 9, 13), c)
                        Case "I" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 129, 9, 13), c)
                        Case "A" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 129, 9, 13), c)
                        Case "N" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 129, 9, 13), c)
                        ' 'L' takes its cell from a different part of the atlas than the other
                        ' Blob symbols.
                        Case "L" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(103, 87, 9, 13), c)
                        ' Pitch digits are drawn 5 pixels to the left, at the previous character's
                        ' position, so the mark lands on the symbol it follows. For example, in
                        ' "B2" both 'B' and the '2' mark are drawn at x 0. '3' draws both marks,
                        ' while '0' and the separator space draw nothing.
                        Case "1" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos - 5, (linecount * 14), 9, 13), New Rectangle(51, 115, 9, 13), c)
                        Case "2" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos - 5, (linecount * 14), 9, 13), New Rectangle(61, 115, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos - 5, (linecount * 14), 9, 13), New Rectangle(51, 115, 9, 13), c) : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos - 5, (linecount * 14), 9, 13), New Rectangle(61, 115, 9, 13), c)
                    End Select
                Case 5 'Slugs
                    Dim UI As String = ltr.Substring(i, 1)

                    ' Every character gets the same cell, whatever it is. LangProcedural returns
                    ' an empty string for script 5, so its output draws nothing here.
                    DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 57, 9, 13), c)
                Case 6 'Energy

                Case 7 'Tarop
                    Select Case ltr.Substring(i, 1)
                        ' The cells cover the digits and '-', which is exactly what the Tarup
                        ' branch of LangProcedural produces. '-' shares its cell with the Daalv
                        ' separator space.
                        Case "0" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 57, 9, 13), c)
                        Case "1" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 57, 9, 13), c)
                        Case "2" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 57, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 73, 9, 13), c)
                        Case "4" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 73, 9, 13), c)
                        Case "5" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 73, 9, 13), c)
                        Case "6" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 73, 9, 13), c)
                        Case "7" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 73, 9, 13), c)
                        Case "8" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 73, 9, 13), c)
                        Case "9" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 73, 9, 13), c)
                        Case "-" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(133, 57, 9, 13), c)

                    End Select
                Case 8 'Daalv
                    Select Case ltr.Substring(i, 1)
                        ' Each of the twelve Daalv_Language characters has a cell.
                        Case "r" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 87, 9, 13), c)
                        Case "j" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 87, 9, 13), c)
                        Case "Z" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 87, 9, 13), c)
                        Case "_" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 87, 9, 13), c)
                        Case "|" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 87, 9, 13), c)
                        Case "q" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 87, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 87, 9, 13), c)
                        Case "L" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 101, 9, 13), c)
                        Case "w" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 101, 9, 13), c)
                        Case "S" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 101, 9, 13), c)
                        Case "o" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 101, 9, 13), c)
                        Case "K" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 101, 9, 13), c)
                        ' The separating space is drawn with the same cell Tarop uses for '-', so
                        ' Daalv word gaps are visible.
                        Case " " : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(133, 57, 9, 13), c)

                    End Select
                Case 9 'Dllv
                    Select Case ltr.Substring(i, 1)
                        ' The cells cover digits 1 to 9 and letters A to G, the full Dllv_Language
                        ' set. The separator space draws nothing.
                        Case "1" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 101, 9, 13), c)
                        Case "2" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 101, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 115, 9, 13), c)
                        Case "4" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 115, 9, 13), c)
                        Case "5" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 115, 9, 13), c)
                        Case "6" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 115, 9, 13), c)
                        Case "7" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 115, 9, 13), c)
                        Case "8" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 115, 9, 13), c)
                        Case "9" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 115, 9, 13), c)
                        Case "A" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(145, 129, 9, 13), c)
                        Case "B" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(155, 129, 9, 13), c)
                        Case "C" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(165, 129, 9, 13), c)
                        Case "D" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(175, 129, 9, 13), c)
                        Case "E" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(185, 129, 9, 13), c)
                        Case "F" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(195, 129, 9, 13), c)
                        Case "G" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(205, 129, 9, 13), c)
                    End Select
                Case 10
                    Select Case ltr.Substring(i, 1)
                        ' Script 10 has cells for the digits and for A to F, which covers every
                        ' Ryz_Alphabet character. Separator spaces stay blank.
                        Case "1" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 101, 9, 13), c)
                        Case "2" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(83, 101, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(93, 101, 9, 13), c)
                        Case "4" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(103, 101, 9, 13), c)
                        Case "5" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(113, 101, 9, 13), c)
                        Case "6" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(123, 101, 9, 13), c)
                        Case "7" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(133, 101, 9, 13), c)
                        Case "8" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 115, 9, 13), c)
                        Case "9" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(83, 115, 9, 13), c)
                        Case "0" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(93, 115, 9, 13), c)
                        Case "A" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(103, 115, 9, 13), c)
                        Case "B" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(113, 115, 9, 13), c)
                        Case "C" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(123, 115, 9, 13), c)
                        Case "D" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(133, 115, 9, 13), c)
                        Case "E" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 129, 9, 13), c)
                        Case "F" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(83, 129, 9, 13), c)
                    End Select
                Case 11

                Case 12

                Case 13
                    Dim UI As String = ltr.Substring(i, 1)

                    ' As in branch 5, every character gets the single fixed cell, and
                    ' LangProcedural builds no text for script 13.
                    DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(73, 57, 9, 13), c)
                Case 14
                    Select Case ltr.Substring(i, 1)
                        ' These cells match the five Alaberek digits, and separator spaces stay
                        ' blank.
                        Case "1" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(93, 129, 9, 13), c)
                        Case "2" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(103, 129, 9, 13), c)
                        Case "3" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(113, 129, 9, 13), c)
                        Case "4" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(123, 129, 9, 13), c)
                        Case "5" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(133, 129, 9, 13), c)
                    End Select
                Case 15 'Metaxani
                    Select Case ltr.Substring(i, 1)
                        ' Letters are laid out seven to an atlas row, starting at x 1 with
                        ' 10-pixel steps and with 14 pixels between rows, for example 'A' at 1,145
                        ' and 'H' at 1,159.
                        Case "A" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 145, 9, 13), c)
                        Case "B" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 145, 9, 13), c)
                        Case "C" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 145, 9, 13), c)
                        Case "D" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 145, 9, 13), c)
                        Case "E" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 145, 9, 13), c)
                        Case "F" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 145, 9, 13), c)
                        Case "G" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 145, 9, 13), c)
                        Case "H" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 159, 9, 13), c)
                        Case "I" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 159, 9, 13), c)
                        Case "J" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 159, 9, 13), c)
                        Case "K" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 159, 9, 13), c)
                        Case "L" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 159, 9, 13), c)
                        Case "M" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 159, 9, 13), c)
                        Case "N" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 159, 9, 13), c)
                        Case "O" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 173, 9, 13), c)
                        Case "P" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 173, 9, 13), c)
                        Case "Q" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 173, 9, 13), c)
                        Case "R" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 173, 9, 13), c)
                        Case "S" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 173, 9, 13), c)
                        Case "T" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(51, 173, 9, 13), c)
                        Case "U" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(61, 173, 9, 13), c)
                        Case "V" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(1, 187, 9, 13), c)
                        Case "W" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(11, 187, 9, 13), c)
                        Case "X" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(21, 187, 9, 13), c)
                        Case "Y" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(31, 187, 9, 13), c)
                        Case "Z" : DrawLive.Modify(Textures.TRANSLATE, New Rectangle(linepos, (linecount * 14), 9, 13), New Rectangle(41, 187, 9, 13), c)
                    End Select
            End Select
        Next
        ' Retrieve is read only after all Modify calls have run.
        DrawLang = DrawLive.Retrieve
        ' Transparancy is given Color.Black, the background colour filled in earlier, and its
        ' result replaces the retrieved texture as the return value.
        DrawLang = DrawLive.Transparancy(DrawLang, Color.Black)

        ' Returns the texture from Transparancy.
        Return DrawLang ' Image Map
    End Function
End Class
End Namespace

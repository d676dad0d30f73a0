Namespace Stellaxy2
''' <summary>
''' The game's text by index, for the language chosen at Init (0 is the only one).
''' </summary>
Public Class ScriptGrabber
    Shared Texts() As String

    Public Shared Sub Init(ByVal language As Integer)
        Stellaxy2.Language.Script = language
        Texts = {"This game is a work in progress.",
                 "Worlds, names and people in it are made up.",
                 "Your progress is saved in the Trade Centre.",
                 "Thank you for playing!",
                 "Start New Game", "Continue Game", "Options", "Credits", "Quit Game"}
    End Sub

    Public Shared Function GrabText(ByVal index As Integer) As String
        Return Texts(index)
    End Function
End Class

''' <summary>
''' The script that LanguageGen.DrawLang writes the game's own text in; 0 is plain Latin.
''' </summary>
Public Class Language
    Public Shared Script As Integer = 0
End Class
End Namespace

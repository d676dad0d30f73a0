' Runs the in-game tablet screen, which holds a hub menu and many sub-screens. The shared menu
' field picks the sub-screen, and HandleInput reads keys against it in three passes each update:
' Escape or L first, then navigation for the current sub-screen, then Enter. The constructor
' builds the currency table and maps each currency to an inventory slot with CurrencySlot, which
' is run again after every bank trade. If an incoming call is pending, the constructor opens
' straight into the communicator. Several fields are shared with other screens: menu, ScannerApp,
' scansel and Objectives.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Partial Public Class LoreBook
    Inherits BaseScreen

    'LORE BOOK

    Public Shared menu As Integer = 0
    Dim AniTime As Double = 0
    ''' <summary>
    ''' Hub cursor from 0 to 9, laid out as two columns of five: 0-4 on the left and 5-9 on the
    ''' right. Menu 0 and menu 11 both use it.
    ''' </summary>
    Dim menuselect As Integer = 0
    ''' <summary>
    ''' Inventory grid cursor, with X clamped to 0..20 and Y to 0..10.
    ''' </summary>
    Dim invsel As Point
    ''' <summary>
    ''' Set in the constructor when Quest_Menu.DIIQ is False or a call is incoming.
    ''' </summary>
    Dim Qavail As Boolean = False
    ''' <summary>
    ''' Set only when the screen opens because of an incoming call.
    ''' </summary>
    Dim IC As Boolean = False
    Dim Qstay As Boolean = False
    Dim Colosel As Integer = 0
    'Bank
    Dim Currencies As Currency()
    ''' <summary>
    ''' Bank row, kept in 1..Currencies.Length-2, so index 0 (Moneys) can never be picked.
    ''' </summary>
    Dim currsel As Integer = 1
    ''' <summary>
    ''' True means Enter buys and False means Enter sells. Left and Right switch between them.
    ''' </summary>
    Dim buysell As Boolean = True
    ''' <summary>
    ''' Shared, so the scanner check made in the constructor stays visible to other code after this
    ''' screen closes.
    ''' </summary>
    Public Shared ScannerApp As Boolean = False
    'Scanner
    Public Shared scansel As Integer = 0
    ''' <summary>
    ''' Last appraised value. It is cleared whenever the scanner cursor moves or the scanner is left
    ''' with Escape.
    ''' </summary>
    Dim scanval As Single = 0
    'Guide
    Dim GuideSel As Point
    ''' <summary>
    ''' Refreshed from FindProgress each time a hub entry is opened.
    ''' </summary>
    Dim progrs As Integer = 0
    'Settings
    Dim optsel As Integer = 0
    Public Shared Objectives As String
    'End Guide
    'Lore Book
    Dim lbsel As New Point(0, -1)
    'End Lore Book
    'Communicator
    Dim Comsc As Integer = 0
    ''' <summary>
    ''' Communicator alien cursor over a grid 13 wide, 0..77. Up and Down move a whole row by adding
    ''' or subtracting 13.
    ''' </summary>
    Dim ComAl As Integer = 0
    ''' <summary>
    ''' Set from the chosen line's length times 5, or to 1 by an Enter that picks no line.
    ''' </summary>
    Dim ComCD As Integer = 0
    ''' <summary>
    ''' Set to 200 when a call to an interacted alien starts.
    ''' </summary>
    Dim ComDialing As Integer = 0
    ''' <summary>
    ''' Dialogue option 0..2, which wraps in both directions.
    ''' </summary>
    Dim ComDiOp As Integer = 0
    'End Communicator
    'Quests
    Dim QT As Integer = 0
    ''' <summary>
    ''' Quest grid cursor, 4 columns (X 0..3) by 2 rows (Y 0..1).
    ''' </summary>
    Dim QTasel As Point
    ''' <summary>
    ''' Flat quest index Y*4+X, 0..7. For example, (2,1) gives 6. It is recomputed on every arrow
    ''' press, even when the cursor is already at an edge.
    ''' </summary>
    Dim QTbsel As Integer
    'End Quests
    Dim talkanim As Integer
    Dim idleanim As Integer
    Dim talkingsides As Point
    Dim talkalien As Integer
    'friendly Speech
    Dim speech As Texture2D
    ''' <summary>
    ''' First visible row of the lore list. The window is 25 rows tall.
    ''' </summary>
    Dim LBscroll As Integer = 0
    ''' <summary>
    ''' The screen opens on the shared menu value, which the Escape paths normally leave at 0. An
    ''' incoming call overrides this and jumps to the communicator.
    ''' </summary>
    Public Sub New()
        With Me
            .Name = "Lore Book"
            .State = ScreenState.Active
        End With
        ' Starts as a blank 1x1 texture until a communicator line renders real speech into it.
        speech = New Texture2D(Globals.Graphics.GraphicsDevice, 1, 1)

        If Quest_Menu.DIIQ = False Then
            Qavail = True
            Qstay = True
        End If

        ' An incoming call opens the communicator at Comsc 4 with option 1 preselected. The caller
        ' is marked as interacted so the player can later dial it back from the grid.
        If GUI.IncomingCall = True Then
            Qavail = True
            menu = 6
            Comsc = 4
            ComDiOp = 1
            ComAl = CommsNotif.Alien
            talkalien = CommsNotif.Alien
            DataBase.Aliens(CommsNotif.Alien).Interacted = True
            IC = True
        End If
        ' PlayerSettings.Sounds is a 0..100 setting. It is divided by 100 to give the 0..1 volume
        ' that Play expects.
        Sounds.Tablet.Play(PlayerSettings.Sounds / 100, 0, 0)

        'Currencies

        ReDim Currencies(6)
        ' ReDim(6) makes seven elements, 0..6. Every element is created before any fields are set,
        ' so none is left Nothing.
        For i As Integer = 0 To Currencies.Length - 1
            Currencies(i) = New Currency
        Next

        ' Moneys is the base unit at price 1. The bank never lists it because currsel starts at 1.
        Currencies(0).Name = "Moneys"
        Currencies(0).Price = 1

        Currencies(1).Name = "Blence"
        Currencies(1).Price = 28.03

        Currencies(2).Name = "Vladle"
        Currencies(2).Price = 0.1

        Currencies(3).Name = "Staluble"
        Currencies(3).Price = 0.99

        Currencies(4).Name = "Layir"
        Currencies(4).Price = 25.4

        Currencies(5).Name = "Rabbli"
        Currencies(5).Price = 34.32

        ' Must run after the names are set, because slots are matched by name.
        CurrencySlot()
        'End Curr

        'Scanner
        For i As Integer = 0 To PlayerSettings.Inventory.Length - 1
            ' Reset on every pass, so a match sets True and stops the loop; otherwise the last
            ' pass leaves it False.
            ScannerApp = False
            If PlayerSettings.Inventory(i).Name = "Value-o-metre" Then
                ScannerApp = True
                Exit For
            End If
        Next
        'End Scan
    End Sub
    ''' <summary>
    ''' Records, for each currency, the inventory index of the first item with the same name, or -1
    ''' if the player holds none. The sell path uses this to check the held amount.
    ''' </summary>
    Sub CurrencySlot()
        For i As Integer = 0 To Currencies.Length - 1
            Currencies(i).INVslot = -1
            For ii As Integer = 0 To PlayerSettings.Inventory.Length - 1
                If Currencies(i).Name = PlayerSettings.Inventory(ii).Name Then
                    Currencies(i).INVslot = ii
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Escape is handled before navigation and Enter. A menu it changes is therefore already in
    ''' effect for the rest of the same update.
    ''' </summary>
    Public Overrides Sub HandleInput()
        ' Lets the Enter pass for menu 6 tell whether the communicator's own Enter handling has
        ' just set ComCD.
        Dim lineChosen As Boolean = False
        'All
        If Input.KeyPressed(Keys.Escape) Or Input.KeyPressed(Keys.L) Then
            ' Escape and L both back out of the current screen.
            Select Case menu
                Case 0 'Pause Menu
                    ScreenManager.ResumeAll()
                    ScreenManager.UnloadScreen("Lore Book")
                Case 1 To 10 'Return to Menu
                    ' In the lore book, an open entry (Y above -1) keeps menu 1. The Case 1 block
                    ' below then closes the entry, so a second Escape is needed to return to the
                    ' hub.
                    If lbsel.Y = -1 Then
                        menu = 0
                    End If

                    'ComReset
                    Comsc = 0
                    ' All sub-screens from 1 to 10 clear the communicator state and any pending
                    ' call, not just menu 6, so a call never survives leaving its screen.
                    ComAl = 0
                    ComCD = 0
                    ComDialing = 0
                    ComDiOp = 0
                    talkanim = 0
                    idleanim = 0
                    talkingsides = New Point(0, 0)
                    talkalien = 0
                    GUI.IncomingCall = False
                    CommsNotif.Dialogue = ""
                    'End Reset
                Case 11
                    ' Menu 11 works as a pause menu. It resumes the paused screens and resets menu
                    ' to 0 before unloading, so the next opening starts at the hub.
                    ScreenManager.ResumeAll()
                    menu = 0
                    ScreenManager.UnloadScreen("Lore Book")
                Case Else
                    ' Sub-screens 12 and above step back to the hub and clear the scanner reading.
                    menu = 0
                    scanval = 0
            End Select
        End If
        'End All
        Select Case menu
            Case 0
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' Up and Down wrap inside the current column. For example, 0 goes to 4 and 5
                    ' goes to 9.
                    Select Case menuselect
                        Case 0
                            menuselect = 4
                        Case 5
                            menuselect = 9
                        Case Else
                            menuselect -= 1
                    End Select
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Select Case menuselect
                        Case 4
                            menuselect = 0
                        Case 9
                            menuselect = 5
                        Case Else
                            menuselect += 1
                    End Select
                End If
                ' Left and Right both move to the same row in the other column. For example, 7
                ' goes to 2 and 2 goes to 7.
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If menuselect > 4 Then
                        menuselect -= 5
                    Else
                        menuselect += 5
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If menuselect > 4 Then
                        menuselect -= 5
                    Else
                        menuselect += 5
                    End If
                End If
            Case 1
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If lbsel.X > 0 And lbsel.Y = -1 Then
                        lbsel.X -= 1
                    End If
                    ' After the cursor moves up onto the top visible row, the window scrolls up by
                    ' one. For example, with LBscroll 3, moving X from 4 to 3 sets LBscroll to 2.
                    If lbsel.X = LBscroll And LBscroll > 0 Then
                        LBscroll -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If lbsel.X < DataBase.Aliens.Length - 1 And lbsel.Y = -1 Then
                        lbsel.X += 1
                    End If
                    ' The window scrolls once X reaches the 26th row. For example, with LBscroll
                    ' 0, moving X from 24 to 25 sets LBscroll to 1.
                    If lbsel.X = LBscroll + 25 Then
                        LBscroll += 1
                    End If
                End If
                ' Y pages go from 0 to 10 inside an open entry. Left stops at 0, so it never
                ' closes the entry.
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If lbsel.Y > 0 Then
                        lbsel.Y -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    ' The lower bound keeps Right from opening an entry, which only Enter does.
                    If lbsel.Y < 10 And lbsel.Y > -1 Then
                        lbsel.Y += 1
                    End If
                End If
                ' The Escape pass above has already run at this point; this branch closes an open
                ' entry.
                If Input.KeyPressed(Keys.Escape) And lbsel.Y > -1 Then
                    lbsel.Y = -1
                End If
            ' The inventory cursor moves silently, unlike the other screens, which beep.
            Case 2 'Inventory
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If invsel.Y > 0 Then
                        invsel.Y -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If invsel.Y < 10 Then
                        invsel.Y += 1
                    End If
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If invsel.X > 0 Then
                        invsel.X -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    If invsel.X < 20 Then
                        invsel.X += 1
                    End If
                End If
            ' The guide list runs from 0 to 6 and beeps only when the cursor actually moves.
            Case 4 'Guide
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If GuideSel.X > 0 Then
                        GuideSel.X -= 1
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If GuideSel.X < 6 Then
                        GuideSel.X += 1
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    End If
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then

                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then

                End If
            ' The options list runs from 0 to 4.
            Case 5 'Settings
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If optsel > 0 Then
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        optsel -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If optsel < 4 Then
                        Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                        optsel += 1
                    End If
                End If
                ' Volume rows use KeyDown rather than KeyPressed, so holding a key changes the
                ' value by 1 every update, clamped to 0..100.
                Select Case optsel
                    Case 2
                        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                            If PlayerSettings.Music > 0 Then
                                PlayerSettings.Music -= 1
                                ' Music volume is applied immediately. The sound and vocal values
                                ' are only stored here.
                                Moosiki.Volume()
                            End If
                        End If
                        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                            If PlayerSettings.Music < 100 Then
                                PlayerSettings.Music += 1
                                Moosiki.Volume()
                            End If
                        End If
                    Case 3
                        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                            If PlayerSettings.Sounds > 0 Then
                                PlayerSettings.Sounds -= 1
                            End If
                        End If
                        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                            If PlayerSettings.Sounds < 100 Then
                                PlayerSettings.Sounds += 1
                            End If
                        End If
                    Case 4
                        If Input.KeyDown(Keys.A) Or Input.KeyDown(Keys.Left) Then
                            If PlayerSettings.VocalTracks > 0 Then
                                PlayerSettings.VocalTracks -= 1
                            End If
                        End If
                        If Input.KeyDown(Keys.D) Or Input.KeyDown(Keys.Right) Then
                            If PlayerSettings.VocalTracks < 100 Then
                                PlayerSettings.VocalTracks += 1
                            End If
                        End If
                End Select
            'End Settings
            Case 6
                ' Comsc is the communicator stage. Only the choose grid (0) and the line picker
                ' (3) take arrow keys here.
                Select Case Comsc
                    Case 0 'Communicator-Choose
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            If ComAl > 12 Then
                                ComAl -= 13
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            ' The bound of 65 keeps a downward step of 13 at or below 77, the last
                            ' cell.
                            If ComAl < 65 Then
                                ComAl += 13
                            End If
                        End If
                        If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                            If ComAl > 0 Then
                                ComAl -= 1
                            End If
                        End If
                        If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                            If ComAl < 77 Then
                                ComAl += 1
                            End If
                        End If
                        ' Only aliens already met can be dialled.
                        If Input.KeyPressed(Keys.Enter) And DataBase.Aliens(ComAl).Interacted Then
                            Comsc = 1
                            talkalien = ComAl
                            ComDialing = 200
                        End If

                    Case 3 'P1 Dailog Option
                        If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                            ' Stepping up from 0 gives -1, which wraps to 2.
                            ComDiOp -= 1
                            If ComDiOp = -1 Then
                                ComDiOp = 2
                            End If
                        End If
                        If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                            ComDiOp += 1
                            If ComDiOp > 2 Then
                                ComDiOp = 0
                            End If
                        End If
                        ' Choosing a line moves to stage 4 and sets lineChosen, so the later Enter
                        ' pass for menu 6 leaves ComCD alone.
                        If Input.KeyPressed(Keys.Enter) Then
                            Comsc = 4
                            lineChosen = True
                            talkingsides = New Point(1, 0)
                            Select Case ComDiOp
                                Case 0
                                    ' ComCD grows with the line's length at 5 per character. For
                                    ' example, "Nevermind." has 10 characters and gives 50.
                                    ComCD = "Tell me a little bit about your species.".Length * 5
                                Case 1
                                    ComCD = "Do you have any quests for me?".Length * 5
                                Case 2
                                    ComCD = "Nevermind.".Length * 5
                                    ' Only the Nevermind option renders a speech texture here, in
                                    ' the caller's procedural language from a single space.
                                    speech = LanguageGen.DrawLang(LanguageGen.LangProcedural(" ", ComAl), ComAl, Color.Black)
                            End Select
                        End If
                End Select
            Case 8

            ' Arrow keys move the quest cursor and then rebuild QTbsel from it.
            Case 10 'Quests-Choose
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    If QTasel.Y > 0 Then
                        QTasel.Y -= 1
                    End If
                    QTbsel = QTasel.Y * 4 + QTasel.X
                End If

                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    If QTasel.Y < 1 Then
                        QTasel.Y += 1
                    End If
                    QTbsel = QTasel.Y * 4 + QTasel.X
                End If

                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    If QTasel.X > 0 Then
                        QTasel.X -= 1
                    End If
                    QTbsel = QTasel.Y * 4 + QTasel.X
                End If

                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    If QTasel.X < 3 Then
                        QTasel.X += 1
                    End If
                    QTbsel = QTasel.Y * 4 + QTasel.X
                End If

            ' Uses the same two-column navigation as the hub.
            Case 11 'Pause Menu
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Select Case menuselect
                        Case 0
                            menuselect = 4
                        Case 5
                            menuselect = 9
                        Case Else
                            menuselect -= 1
                    End Select
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    Select Case menuselect
                        Case 4
                            menuselect = 0
                        Case 9
                            menuselect = 5
                        Case Else
                            menuselect += 1
                    End Select
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If menuselect > 4 Then
                        menuselect -= 5
                    Else
                        menuselect += 5
                    End If
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If menuselect > 4 Then
                        menuselect -= 5
                    Else
                        menuselect += 5
                    End If
                End If
            Case 12 'Colony
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If Colosel > 0 Then
                        Colosel -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' Stops once Colosel reaches Bases.Length - 4. For example, 10 bases allow
                    ' 0..6. With fewer than 5 bases Down never moves, but it still beeps.
                    If Colosel < PlayerSettings.Bases.Length - 4 Then
                        Colosel += 1
                    End If
                End If
            Case 13
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If scansel > 0 Then
                        scansel -= 1
                    End If
                    scanval = 0
                End If

                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' The scanner cursor stops one short of the last inventory slot.
                    If scansel < PlayerSettings.Inventory.Length - 2 Then
                        scansel += 1
                    End If
                    scanval = 0
                End If
            Case 17
                If Input.KeyPressed(Keys.W) Or Input.KeyPressed(Keys.Up) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    If currsel > 1 Then
                        currsel -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.S) Or Input.KeyPressed(Keys.Down) Then
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                    ' With seven currency elements the bank rows run from 1 to 5.
                    If currsel < Currencies.Length - 2 Then
                        currsel += 1
                    End If
                End If
                If Input.KeyPressed(Keys.A) Or Input.KeyPressed(Keys.Left) Then
                    buysell = True
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
                If Input.KeyPressed(Keys.D) Or Input.KeyPressed(Keys.Right) Then
                    buysell = False
                    Sounds.MenuBeep.Play(PlayerSettings.Sounds / 100, 0, 0)
                End If
        End Select

        ' Enter is handled after navigation, so it acts on the cursor as just moved.
        If Input.KeyPressed(Keys.Enter) Then
            Select Case menu
                Case 0
                    ' Hub entries map to menus as 0-3 to 1-4, 4 to 9, 5-8 to themselves and 9 to
                    ' 10. Menus 7 and 10 are then redirected below.
                    Select Case menuselect
                        Case 0 To 3
                            menu = menuselect + 1
                        Case 4
                            menu = 9
                        Case 5 To 8
                            menu = menuselect
                        Case 9
                            menu = 10
                    End Select
                    ' Entry 7 opens the colony screen (12).
                    If menu = 7 Then
                        menu = 12
                    End If
                    ' Entry 9 ends at the scanner (13). It falls back to the hub when the player
                    ' owns no Value-o-metre.
                    If menu = 10 Then
                        menu = 13
                    End If
                    If menu = 13 And ScannerApp = False Then
                        menu = 0
                    End If

                    ' These resets run on every Enter at the hub, even when the hub stays at menu
                    ' 0.
                    GuideSel = New Point(0, 0) 'Return Guide Menu
                    invsel = New Point(0, 0)
                    progrs = FindProgress()
                Case 1
                    ' Only entries for aliens already met can be opened, at page 0.
                    If lbsel.Y = -1 And DataBase.Aliens(lbsel.X).Interacted Then
                        lbsel.Y = 0
                    End If
                Case 2
                Case 5
                    Select Case optsel
                        Case 0
                            If PlayerSettings.Hints Then
                                PlayerSettings.Hints = False
                            Else
                                PlayerSettings.Hints = True
                            End If
                            GUIX.refresh()
                        Case 1
                            ' Difficulty cycles 0, 1, 2, 3 and back to 0.
                            Select Case PlayerSettings.Difficulty
                                Case 0
                                    PlayerSettings.Difficulty = 1
                                Case 1
                                    PlayerSettings.Difficulty = 2
                                Case 2
                                    PlayerSettings.Difficulty = 3
                                Case 3
                                    PlayerSettings.Difficulty = 0
                            End Select
                        Case 5
                            PlayerSettings.Moneys += 2000000
                        Case 6
                            PlayerSettings.EngineType = 4
                        Case 7
                            PlayerSettings.Skins = "111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111"
                    End Select
                Case 6
                    ' This runs after the Comsc-specific Enter handling above in the same update,
                    ' so an Enter on the communicator leaves ComCD at 1, unless it has just chosen
                    ' a line to say.
                    If Not lineChosen Then
                        ComCD = 1
                    End If
                Case 10
                    ' Each quest is accepted by advancing one alien's StoryProg, but only from its
                    ' waiting stage. The tutorial moves from 2 to 3 and the rest from 1 to 2, so a
                    ' repeated Enter changes nothing.
                    Select Case QTbsel
                        Case 0 'Tutorial 1 & 2
                            If DataBase.Aliens(0).StoryProg = 2 Then
                                DataBase.Aliens(0).StoryProg = 3
                            End If
                        Case 1 'The Alien Invasion
                            If DataBase.Aliens(2).StoryProg = 1 Then
                                DataBase.Aliens(2).StoryProg = 2
                            End If
                        Case 2 'Union of Gilda'no
                            If DataBase.Aliens(3).StoryProg = 1 Then
                                DataBase.Aliens(3).StoryProg = 2
                            End If
                        Case 3 'Future Swap: Andromeda
                            If DataBase.Aliens(4).StoryProg = 1 Then
                                DataBase.Aliens(4).StoryProg = 2
                            End If
                        Case 4 'Big Bang Bounty
                            If DataBase.Aliens(10).StoryProg = 1 Then
                                DataBase.Aliens(10).StoryProg = 2
                            End If
                        Case 5 'Cynosural Lab Tour
                            If DataBase.Aliens(5).StoryProg = 1 Then
                                DataBase.Aliens(5).StoryProg = 2
                            End If
                        Case 6 'Intacsta's Alms Race
                            If DataBase.Aliens(7).StoryProg = 1 Then
                                DataBase.Aliens(7).StoryProg = 2
                            End If
                        Case 7 'Quest Board
                            If DataBase.Aliens(12).StoryProg = 1 Then
                                DataBase.Aliens(12).StoryProg = 2
                            End If
                    End Select
                Case 11
                    ' Pause-menu entries open the colony screen (0 to 12) or the bank (5 to 17).
                    If menuselect = 0 Or menuselect = 5 Then
                        menu = menuselect + 12
                    End If
                    ' Entry 1 opens the scanner (13) only when the Value-o-metre was found.
                    If menuselect = 1 And ScannerApp = True Then
                        menu = menuselect + 12
                    End If
                Case 13
                    ' Appraises the selected item against index 0. The result stays shown until
                    ' the cursor moves.
                    scanval = Bartering.ExchangeRate(0, PlayerSettings.Inventory(scansel).Name)
                Case 17
                    If buysell = True Then
                        ' A purchase needs strictly more Moneys than the price. For example,
                        ' holding exactly 28.03 cannot buy one Blence.
                        If PlayerSettings.Moneys > Currencies(currsel).Price Then
                            PlayerSettings.Moneys -= Currencies(currsel).Price
                            PlayerSettings.AddToInv(Currencies(currsel).Name, 1)
                        End If
                    Else
                        ' Selling needs a known slot holding a value above 0, and each Enter sells
                        ' one unit.
                        If Currencies(currsel).INVslot <> -1 Then
                            If PlayerSettings.Inventory(Currencies(currsel).INVslot).value > 0 Then
                                PlayerSettings.Moneys += Currencies(currsel).Price
                                PlayerSettings.RemovInv(Currencies(currsel).Name, 1)
                            End If
                        End If
                    End If
                    ' Must run after every trade, because buying a new currency creates an
                    ' inventory entry whose slot is not yet recorded.
                    CurrencySlot()
                Case 3 'Command
                Case 4 'Guide
                Case 7 'Colony
                Case 8 'Constellation
                Case 9 'Studies
                Case 12 'Colony-Base
            End Select
        End If
    End Sub
End Class
End Namespace

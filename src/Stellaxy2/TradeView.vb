' Runs a barter screen. The constructor paints a fixed background once, builds two grids of offer
' slots (the player's and the alien's) and seeds the alien side from Station.Species with random
' counts. HandleInput moves through the shared statei: Enter goes from the help text (0) to
' picking (1). In picking it prices both sides and sets Station.talkstate to 5 or 4 for the
' verdict (2), which the next Enter acts on. Draw reads the same talkstate to pick the alien
' portrait. SpriteGUI keeps a rectangle with defaults and lerp steps, and UP_Bubble moves by a
' velocity until its step counter runs out.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class TradeView : Inherits BaseScreen
    ''' <summary>
    ''' Update adds elapsed milliseconds here and wraps it back to 0 once it passes 2.
    ''' </summary>
    Dim AniTime As Double = 0
    Dim scren As Texture2D
    ''' <summary>
    ''' Index into PlayerSettings.Inventory. W and S move it, A and D act on that entry, and Draw
    ''' scrolls the inventory list so this entry sits at the top.
    ''' </summary>
    Dim selectedditem As Integer = 0
    ''' <summary>
    ''' Declared with upper bound 18, so each array has 19 entries (0 to 18). The grid loops stop at
    ''' Length - 2 and cover slots 0 to 17, the 18 drawn cells. An empty Name marks a free slot, and
    ''' value holds its count.
    ''' </summary>
    Dim TradeItems(18) As InventoryItem
    Dim AlienItems(18) As InventoryItem
    ''' <summary>
    ''' Totals of exchange rates for the two offers, recomputed each time Enter is pressed in
    ''' picking state.
    ''' </summary>
    Dim value As Integer
    Dim Alvalue As Integer
    ''' <summary>
    ''' Shared; New puts it back to 0. 0 shows the help text, 1 is picking and pricing, and 2 acts
    ''' on the verdict.
    ''' </summary>
    Public Shared statei As Integer = 0
    Public Sub New()
        Name = "TradeView"
        State = ScreenState.Active
        ' statei is Shared, so without this reset a new screen would start in whatever stage the
        ' last trade screen was left.
        statei = 0

        ' The blank texture goes to DrawLive, is drawn onto through the Modify calls and is read
        ' back with Retrieve, so the static layout is built once rather than every frame.
        scren = New Texture2D(Graphics.GraphicsDevice, 1280, 720)
        DrawLive.Send(scren)
        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.White)

        DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 580), New Rectangle(0, 0, 1, 1), New Color(48, 48, 48))
        For i = 0 To 17
            ' Slot i goes to column i Mod 3 and row Floor(i / 3) with a 96 px pitch. The 98 px
            ' frame makes neighbouring frames share a 2 px edge. For example, i = 7 gives column
            ' 1, row 2, so the frame is at (354, 192) on the left grid and (828, 192) on the
            ' right. Six rows fill 576 of the 580 px panel.
            DrawLive.Modify(Textures.SS, New Rectangle(258 + (i Mod 3) * 96, 0 + Math.Floor(i / 3) * 96, 98, 98), New Rectangle(580, 939, 98, 98), Color.White)
            DrawLive.Modify(Textures.SS, New Rectangle(732 + (i Mod 3) * 96, 0 + Math.Floor(i / 3) * 96, 98, 98), New Rectangle(580, 939, 98, 98), Color.White)
        Next
        ' The left grid's last frame ends at x 548 and the right grid starts at 732, so this strip
        ' fills exactly the gap between them.
        DrawLive.Modify(Textures.Null, New Rectangle(548, 0, 184, 580), New Rectangle(0, 0, 1, 1), New Color(64, 64, 64))
        DrawLive.Modify(Textures.SS, New Rectangle(550, 193, 180, 95), New Rectangle(1868, 969, 180, 95), Color.White)

        DrawLive.Modify(Textures.SS, New Rectangle(730, 290, -180, 95), New Rectangle(1868, 969, 180, 95), Color.White)
        ' The portrait boxes match the rectangles Draw uses for the two portraits. Their grey is
        ' one step off pure white, which keeps them distinct from the Color.White passed to
        ' Transparancy below.
        DrawLive.Modify(Textures.Null, New Rectangle(0, 262, 258, 318), New Rectangle(0, 0, 1, 1), New Color(254, 254, 254))
        DrawLive.Modify(Textures.Null, New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 1, 1), New Color(254, 254, 254))
        scren = DrawLive.Retrieve()

        scren = DrawLive.Transparancy(scren, Color.White)

        ' Every entry, including index 18, gets an empty name and zero count, so later Name
        ' comparisons never meet Nothing.
        For i = 0 To TradeItems.Length - 1
            TradeItems(i) = New InventoryItem
            TradeItems(i).Name = ""
            TradeItems(i).value = 0
            AlienItems(i) = New InventoryItem
            AlienItems(i).Name = ""
            AlienItems(i).value = 0
        Next
        ' Only species 2, 3, 4, 5 and 7 stock anything here. Any other species leaves the alien
        ' grid empty.
        Select Case Station.Species
            Case 2
                AlienItems(0).Name = "Vladle"
                AlienItems(0).value = RNG.Free(1, 40)
                AlienItems(1).Name = "Staluble"
                AlienItems(1).value = RNG.Free(0, 20)
                AlienItems(2).Name = "Djelv Ship Key"
                AlienItems(2).value = RNG.Free(0, 1)
                AlienItems(3).Name = "Food Note"
                AlienItems(3).value = RNG.Free(0, 3)
                AlienItems(4).Name = "Propaganda Poster"
                AlienItems(4).value = RNG.Free(0, 5)

            Case 3
                AlienItems(0).Name = "Pay Band"
                AlienItems(0).value = RNG.Free(0, 1)
                AlienItems(1).Name = "LiveTranslator Ultra mk.5"
                AlienItems(1).value = RNG.Free(0, 1)
                AlienItems(2).Name = "Door Checker"
                AlienItems(2).value = RNG.Free(0, 3)
                AlienItems(3).Name = "Intergalactic Tablet Holder"
                AlienItems(3).value = RNG.Free(0, 1)
                AlienItems(4).Name = "OrderButton"
                AlienItems(4).value = RNG.Free(1, 5)

            Case 4
                AlienItems(0).Name = "Blob Promise Cookie"
                AlienItems(0).value = RNG.Free(1, 10)
                AlienItems(1).Name = "Blebvella"
                AlienItems(1).value = RNG.Free(0, 1)
                AlienItems(2).Name = "Subatomic Blob Theory"
                AlienItems(2).value = RNG.Free(0, 1)
                AlienItems(3).Name = "Blence"
                AlienItems(3).value = RNG.Free(0, 10)
                AlienItems(4).Name = "Bleblian Necklace"
                AlienItems(4).value = RNG.Free(0, 1)

            Case 5
                AlienItems(0).Name = "Photograph of Unknown planet"
                AlienItems(0).value = RNG.Free(0, 1)

            Case 7
                AlienItems(0).Name = "Tracking Chip"
                AlienItems(0).value = RNG.Free(0, 1)

        End Select

        ' A slot whose random count came out 0 has its name cleared, so Draw shows no icon and the
        ' trade loops skip it. For example, Food Note rolled at 0 becomes an empty cell showing 0.
        For i = 0 To TradeItems.Length - 1
            If AlienItems(i).value = 0 Then
                AlienItems(i).Name = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Escape is checked first and closes the screen with no exchange. The Enter block can change
    ''' statei, and the picking keys further down then run in the same call using the new stage.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Escape) Then
            Station.DiologueTree = 2
            Station.ReleaseDialogue()
            Station.Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 6, Station.Species), Station.Species), Station.Species, Color.White)
            Station.Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 6, Station.Species), 0, Color.White)
            ScreenManager.UnloadScreen("TradeView")
        End If
        If Input.KeyPressed(Keys.Enter) Then
            Select Case statei
                Case 0
                    statei = 1
                    Station.ReleaseDialogue()
                    ' The previous Translation2 is disposed before a new one is assigned, so the
                    ' old drawn line is released rather than dropped.
                    Station.Translation2.Dispose()
                    Station.Diogue = LanguageGen.DrawLang("", 0, Color.White)
                    Station.Translation = LanguageGen.DrawLang("Use W and S to scroll through your inventory. Use A and D to add or remove", 0, Color.White)
                    Station.Translation2 = LanguageGen.DrawLang("items.", 0, Color.White)
                Case 1
                    statei = 2
                    value = 0
                    Alvalue = 0
                    ' Each slot 0 to 17 adds its name's rate once, whatever its count. The
                    ' player's side is priced with the station species and the alien side with
                    ' species 0. Example: player slots rated 3 and 2 give 5; against an alien
                    ' total of 5 the offer is accepted.
                    For i = 0 To TradeItems.Length - 2
                        value += Bartering.ExchangeRate(Station.Species, TradeItems(i).Name)
                        Alvalue += Bartering.ExchangeRate(0, AlienItems(i).Name)
                    Next
                    ' Ties go to the player. talkstate 5 later shows the Happy portrait and allows
                    ' the exchange; 4 shows Angry and sends the player back to picking.
                    If value >= Alvalue Then
                        Station.talkstate = 5
                        Station.ReleaseDialogue()
                        Station.Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 13, Station.Species), Station.Species), Station.Species, Color.White)
                        Station.Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 13, Station.Species), 0, Color.White)
                    Else
                        Station.talkstate = 4
                        Station.ReleaseDialogue()
                        Station.Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 12, Station.Species), Station.Species), Station.Species, Color.White)
                        Station.Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 12, Station.Species), 0, Color.White)

                    End If
                Case 2
                    If Station.talkstate = 5 Then
                        Dim TempEXIT As Boolean = False
                        ' This scan covers all 19 entries. If either listed item is offered, the
                        ' stage drops back to picking with an explanation, nothing changes hands
                        ' and talkstate stays 5.
                        For i = 0 To TradeItems.Length - 1
                            If TradeItems(i).Name = "Rover Flotation Device" Or TradeItems(i).Name = "Quest Finder" Then
                                statei = 1
                                Station.ReleaseDialogue()
                                Station.Translation2.Dispose()
                                Station.Diogue = LanguageGen.DrawLang("", 0, Color.White)
                                Station.Translation = LanguageGen.DrawLang("You can not sell 'Quest Finder' or 'Rover FLoatation Device' as they are", 0, Color.White)
                                Station.Translation2 = LanguageGen.DrawLang("crucial to your ship.", 0, Color.White)
                                TempEXIT = True
                                Exit For
                            End If
                        Next
                        If TempEXIT = False Then
                            ' Alien items are added before player items are removed, each with the
                            ' count stored in its slot. Empty-named slots are skipped.
                            For i = 0 To AlienItems.Length - 2
                                If AlienItems(i).Name <> "" Then
                                    PlayerSettings.AddToInv(AlienItems(i).Name, AlienItems(i).value)
                                End If
                            Next
                            For i = 0 To TradeItems.Length - 2
                                If TradeItems(i).Name <> "" Then
                                    PlayerSettings.RemovInv(TradeItems(i).Name, TradeItems(i).value)
                                End If
                            Next
                            Station.DiologueTree = 2
                            Station.ReleaseDialogue()
                            Station.Diogue = LanguageGen.DrawLang(LanguageGen.LangProcedural(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 6, Station.Species), Station.Species), Station.Species, Color.White)
                            Station.Translation = LanguageGen.DrawLang(Dialogue.GrabText(DataBase.Aliens(Station.Species).Name, 6, Station.Species), 0, Color.White)
                            ScreenManager.UnloadScreen("TradeView")
                        End If
                    ElseIf Station.talkstate = 4 Then
                        ' After a refusal both offers are kept as they were, so the player can
                        ' adjust them and press Enter again.
                        statei = 1
                        Station.ReleaseDialogue()
                        Station.Translation2.Dispose()
                        Station.Diogue = LanguageGen.DrawLang("", 0, Color.White)
                        Station.Translation = LanguageGen.DrawLang("Use W and S to scroll through your inventory. Use A and D to add or remove", 0, Color.White)
                        Station.Translation2 = LanguageGen.DrawLang("items.", 0, Color.White)
                    End If


            End Select
        End If
        Select Case statei
            Case 1
                If Input.KeyPressed(Keys.W) Then
                    ' The cursor stops at entry 0.
                    If selectedditem > 0 Then
                        selectedditem -= 1
                    End If
                End If
                If Input.KeyPressed(Keys.A) Then
                    For i = 0 To TradeItems.Length - 2
                        ' The loop does not exit on a match, so every slot holding this name loses
                        ' one. A slot that reaches 0 is freed by clearing its name.
                        If TradeItems(i).Name = PlayerSettings.Inventory(selectedditem).Name And TradeItems(i).Name <> "" Then
                            TradeItems(i).value -= 1
                            If TradeItems(i).value = 0 Then
                                TradeItems(i).Name = ""
                            End If
                        End If
                    Next
                End If

                If Input.KeyPressed(Keys.S) Then
                    ' The cursor only moves down from an entry that has a name, so it can rest on
                    ' at most one empty entry past the filled ones.
                    If selectedditem < PlayerSettings.Inventory.Length - 1 And PlayerSettings.Inventory(selectedditem).Name <> "" Then
                        selectedditem += 1
                    End If
                End If
                If Input.KeyPressed(Keys.D) Then
                    ' Set when some slot already holds the selected name, even if that slot is at
                    ' the inventory count and nothing is added. Only then is a new slot opened.
                    Dim TEMPBOOL As Boolean = False
                    For i = 0 To TradeItems.Length - 2
                        If TradeItems(i).Name = PlayerSettings.Inventory(selectedditem).Name Then
                            TEMPBOOL = True
                            ' The offered count is capped at the inventory count. With 3 owned,
                            ' four presses of D give 1, 2, 3, 3.
                            If TradeItems(i).value < PlayerSettings.Inventory(selectedditem).value Then
                                TradeItems(i).value += 1
                                Exit For
                            End If
                        End If
                    Next
                    If TEMPBOOL = False Then
                        ' The name goes into the first free slot with count 1. When all 18 slots
                        ' are full the press does nothing.
                        For i = 0 To TradeItems.Length - 2
                            If TradeItems(i).Name = "" Then
                                TradeItems(i).Name = PlayerSettings.Inventory(selectedditem).Name
                                TradeItems(i).value += 1
                                Exit For
                            End If
                        Next
                    End If
                End If
        End Select
    End Sub
#Region "samplecode"

    Public Overrides Sub Update()
        AniTime += GameTime.ElapsedGameTime.TotalMilliseconds

        If AniTime > 2 Then AniTime = 0

    End Sub

    Public Overrides Sub Draw()

        SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, rasterizerState:=RasterizerState.CullNone)
        SpriteBatch.Draw(scren, New Rectangle(0, 0, 1280, 720), Color.White)
        SpriteBatch.Draw(IplayerSettings.PlayerTexComms, New Rectangle(0, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)
        ' talkstate 0 to 5 map to the idle, blink, talk, talk-blink, angry and happy frame sets.
        ' The frame index comes from Station.aminate / 11. Any other value draws no alien
        ' portrait.
        Select Case Station.talkstate
            Case 0
                SpriteBatch.Draw(DataBase.Aliens(Station.Species).Idle(Station.aminate / 11), New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)
            Case 1
                SpriteBatch.Draw(DataBase.Aliens(Station.Species).IdleBlink(Station.aminate / 11), New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)
            Case 2
                SpriteBatch.Draw(DataBase.Aliens(Station.Species).Talk(Station.aminate / 11), New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)
            Case 3
                SpriteBatch.Draw(DataBase.Aliens(Station.Species).TalkBlink(Station.aminate / 11), New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)
            Case 4
                SpriteBatch.Draw(DataBase.Aliens(Station.Species).Angry(Station.aminate / 11), New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)
            Case 5

                SpriteBatch.Draw(DataBase.Aliens(Station.Species).Happy(Station.aminate / 11), New Rectangle(1022, 262, 258, 318), New Rectangle(0, 0, 43, 53), Color.White)

        End Select
        For i = 0 To PlayerSettings.Inventory.Length - 1
            ' Entries are placed at (i - selectedditem) * 18, so earlier entries get negative y
            ' and the selected one is at y 0. With selectedditem 3, entry 5 is at y 36 and entry
            ' 17 at y 252. Entry 18 is not drawn, which keeps the list above the portrait box at y
            ' 262.
            If i < selectedditem + 15 Then

                SpriteBatch.DrawString(Fonts.Arial_14, PlayerSettings.Inventory(i).Name + "...x" & PlayerSettings.Inventory(i).value, New Vector2(0, (-selectedditem + i) * 18), Color.Gray)
                If i = selectedditem Then
                    ' The selected entry is drawn a second time in white over its grey copy to
                    ' highlight it.
                    SpriteBatch.DrawString(Fonts.Arial_14, PlayerSettings.Inventory(i).Name + "...x" & PlayerSettings.Inventory(i).value, New Vector2(0, (-selectedditem + i) * 18), Color.White)
                End If
            End If
        Next
        For op = 0 To TradeItems.Length - 2
            ' itemslots
            SpriteBatch.Draw(Textures.Null, New Rectangle(2 + 258 + (op Mod 3) * 96, 0 + 2 + Math.Floor(op / 3) * 96, 94, 94), New Rectangle(0, 0, 1, 1), Color.White)
            If TradeItems(op).Name <> "" Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(2 + 258 + (op Mod 3) * 96, 0 + 2 + Math.Floor(op / 3) * 96, 94, 94), ItemImages.Inentory(TradeItems(op).Name), Color.White)
            End If
            ' The grey badge is as wide as the measured count text plus 1 and sits 84 px down the
            ' cell, under the count string drawn next.
            SpriteBatch.Draw(Textures.Null, New Rectangle(2 + 258 + (op Mod 3) * 96, 82 + 2 + Math.Floor(op / 3) * 96, Fonts.Arial_14.MeasureString(TradeItems(op).value).X + 1, 12), New Rectangle(0, 0, 1, 1), Color.Gray)
            SpriteBatch.DrawString(Fonts.Arial_14, TradeItems(op).value, New Vector2(2 + 258 + (op Mod 3) * 96, 83 + Math.Floor(op / 3) * 96), Color.White)

            'itemslots
            SpriteBatch.Draw(Textures.Null, New Rectangle(732 + (op Mod 3) * 96, 0 + 2 + Math.Floor(op / 3) * 96, 94, 94), New Rectangle(0, 0, 1, 1), Color.White)
            If AlienItems(op).Name <> "" Then
                SpriteBatch.Draw(Textures.SS, New Rectangle(732 + (op Mod 3) * 96, 0 + 2 + Math.Floor(op / 3) * 96, 94, 94), ItemImages.Inentory(AlienItems(op).Name), Color.White)
            End If
            SpriteBatch.Draw(Textures.Null, New Rectangle(732 + (op Mod 3) * 96, 82 + 2 + Math.Floor(op / 3) * 96, Fonts.Arial_14.MeasureString(AlienItems(op).value).X + 1, 12), New Rectangle(0, 0, 1, 1), Color.Gray)
            SpriteBatch.DrawString(Fonts.Arial_14, AlienItems(op).value, New Vector2(732 + (op Mod 3) * 96, 83 + Math.Floor(op / 3) * 96), Color.White)
        Next

        SpriteBatch.End()
    End Sub

#End Region
End Class

''' <summary>
''' X, Y, Width and Height are initialised from the Default properties before any constructor body
''' runs, while those are still 0. Each constructor therefore copies them again.
''' </summary>
Public Class SpriteGUI
    Public Property DefaultX As Double
    Public Property DefaultY As Double
    Public Property DefaultW As Double
    Public Property DefaultH As Double
    Public Property Active As Boolean = True
    Public Property X As Double = DefaultX
    Public Property Y As Double = DefaultY
    ''' <summary>
    ''' Width and Height are Long, so every value assigned from a Double is rounded to a whole
    ''' number.
    ''' </summary>
    Public Property Width As Long = DefaultW
    Public Property Height As Long = DefaultH
    Public Sub New(x As Single, y As Single, w As Single, h As Single)
        DefaultX = x
        DefaultY = y
        DefaultW = w
        DefaultH = h
        Me.X = DefaultX
        Me.Y = DefaultY
        Width = DefaultW
        Height = DefaultH
    End Sub
    ''' <summary>
    ''' Nothing sets the Default properties before this runs, so an instance made this way starts
    ''' with all four values at 0.
    ''' </summary>
    Public Sub New()
        X = DefaultX
        Y = DefaultY
        Width = DefaultW
        Height = DefaultH
    End Sub
    Public Sub LerpX(targetX As Double, t As Double)
        ' Moves X the fraction t of the way to the target. From 0 toward 100 with t 0.25, X
        ' becomes 25, then 43.75. Repeated calls ease in without passing the target for t between
        ' 0 and 1.
        X = (1 - t) * X + t * targetX
    End Sub
    Public Sub LerpY(targetY As Double, t As Double)
        Y = (1 - t) * Y + t * targetY
    End Sub
    Public Sub LerpW(targetW As Double, t As Double)
        ' The blended width is rounded when stored. Going from 10 toward 20 with t 0.25 gives
        ' 12.5, which the Long conversion rounds to even and stores as 12.
        Width = (1 - t) * Width + t * targetW
    End Sub
    Public Sub LerpH(targetH As Double, t As Double)
        Height = (1 - t) * Height + t * targetH
    End Sub
    Public Sub SwitchActive()
        Select Case Active
            Case False
                Active = True
            Case True
                Active = False
        End Select
    End Sub
End Class


Public Class UP_Bubble
    Public Pos As Vector2
    Public Vel As Vector2
    Public CDw As Integer
    Public CDm As Integer
    Public Ded As Boolean = False
    ''' <summary>
    ''' CREATE must run before UPDATE. Otherwise CDm is 0 and the bubble is flagged on its first
    ''' UPDATE.
    ''' </summary>
    Sub CREATE(V As Vector2, P As Vector2, m As Integer)
        Pos = P
        Vel = V
        CDw = 0
        CDm = m
    End Sub
    ''' <summary>
    ''' Each call moves Pos by Vel and counts one step. Ded turns true once the count exceeds CDm,
    ''' so with m = 3 it is set on the fourth call. Movement does not stop after that, so callers
    ''' check Ded themselves.
    ''' </summary>
    Sub UPDATE()
        Pos += Vel
        CDw += 1
        If CDw > CDm Then Ded = True
    End Sub
End Class
End Namespace

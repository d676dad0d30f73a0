' Shows a full-screen status overlay of ores, probe and rover stats, health and ship fuel, all
' read from PlayerSettings and drawn as solid rectangles and text. Opening it pauses the other
' screens. Escape resumes them and sets stat to 1, after which Update slides the layout upward by
' raising offset until the screen unloads itself. Draw subtracts offset from every y coordinate,
' so the whole layout moves as one block.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace Stellaxy2
Public Class Inventory
    Inherits BaseScreen

    ''' <summary>
    ''' Milliseconds gathered since the last animation step. Update resets this to zero instead of
    ''' subtracting 2, so at most one step runs per frame.
    ''' </summary>
    Private AniTime As Double = 0

    ''' <summary>
    ''' Holds 0 while the overlay is open and 1 once Escape has started the slide-out.
    ''' </summary>
    Private stat As Integer = 0
    ''' <summary>
    ''' Upward pixel shift applied to every drawn item. It only grows while stat is 1.
    ''' </summary>
    Private offset As Integer = 0
    ''' <summary>
    ''' Angle in radians for the spinning probe picture.
    ''' </summary>
    Private rotation As Single = 0
    Public Sub New()
        Name = "Inventory"
        State = ScreenState.Active
        ScreenManager.PauseAll("Inventory")
    End Sub
    ''' <summary>
    ''' Escape resumes the paused screens and clears InvOpen at once. Removing the screen waits for
    ''' the slide that stat = 1 starts in Update.
    ''' </summary>
    Public Overrides Sub HandleInput()
        If Input.KeyPressed(Keys.Escape) Then
            ScreenManager.ResumeAll()
            PlayerSettings.InvOpen = False
            stat = 1
        End If
    End Sub

    Public Overrides Sub Update()
        AniTime += Globals.GameTime.ElapsedGameTime.TotalMilliseconds
        ' While closing, offset climbs 50, 100, ... 750. On the fifteenth step it passes 720, the
        ' height of the side panels, so the layout is fully off screen when it is unloaded.
        If AniTime > 2 Then
            AniTime = 0
            rotation += 0.01
            If stat = 1 Then
                offset += 50
                If offset > 720 Then ScreenManager.UnloadScreen("Inventory")
            End If
        End If
    End Sub
    Public Overrides Sub Draw()
        Globals.SpriteBatch.Begin(SpriteSortMode.Immediate, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
        'BG
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(320 + 1, 501 - offset, 638, 220), Color.WhiteSmoke)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(320 + 1, 0 - offset, 638, 500), New Color(96, 165, 255))
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 0 - offset, 320, 720), Color.LightGray)
        Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(960, 0 - offset, 320, 720), Color.LightGray)
        'Health
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(398, 24 - offset, 500, 20), New Rectangle(183, 1, 1, 5), Color.Black)
        ' Fill width is the HP/HPmax share of the 500-pixel black track, and the colour shifts
        ' from green toward red as HP falls. With HP 50 of 100, the bar is 250 wide and red and
        ' green are both 100.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(398, 24 - offset, CInt(PlayerSettings.HP / PlayerSettings.HPmax * 500), 20), New Rectangle(183, 1, 1, 5), New Color(CInt((PlayerSettings.HPmax - PlayerSettings.HP) * 2), CInt(PlayerSettings.HP * 2), 0))
        'Sattellite
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(370, 20 - offset, 52, 28), New Rectangle(170, 0, 13, 7), Color.White)
        ' Origin (10.5, 9) is the centre of the 21x18 source rectangle, so the probe spins around
        ' its middle.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(Globals.GameSize.X / 2, 180 + 80 - offset, 210, 180), New Rectangle(198, 275, 21, 18), Color.White, rotation, New Vector2(10.5F, 9), SpriteEffects.None, 0)
        'Inventory
        For i As Integer = 0 To 20
            If i < 21 Then
                ' Each of the 21 rows (indexes 0 to 20, so OresINDEX and Ores need at least 21
                ' entries) is 20 pixels apart with a 19-pixel strip. The count is right-aligned to
                ' x 318 by subtracting its measured width.
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, i * 20 - offset, 320, 19), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, DataBase.OresINDEX(i).Name + ": ", New Vector2(2, i * 20 - offset), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, PlayerSettings.Ores(i).ToString, New Vector2(318 - Fonts.Arial_16.MeasureString(PlayerSettings.Ores(i).ToString).X, i * 20 - offset), Color.Black)
            Else
                Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(0, 20 + i * 20 - offset, 320, 19), Color.White)
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, DataBase.OresINDEX(i).Name + ": ", New Vector2(2, 20 + (i * 20) - offset), Color.Black)
                Globals.SpriteBatch.DrawString(Fonts.Arial_16, PlayerSettings.Ores(i).ToString, New Vector2(318 - Fonts.Arial_16.MeasureString(PlayerSettings.Ores(i).ToString).X, 20 + (i * 20) - offset), Color.Black)
            End If
        Next
        'Sattelite Counter
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Probes:", New Vector2(965, 0 - offset), Color.Black)
        ' Drawing the heading again one pixel to the right makes it look bold, and "Rovers:" uses
        ' the same trick.
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Probes:", New Vector2(966, 0 - offset), Color.Black)
        ' Draws one icon per probe, 30 pixels apart. With zero probes, none are drawn.
        For i As Integer = 0 To PlayerSettings.probes - 1
            Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(970 + (i * 30), 20 - offset, 28, 26), New Rectangle(228, 1, 14, 13), Color.White)
        Next
        'Sattelite Stats
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Probe Thrust Power: " + CStr(PlayerSettings.Thrust * 100) + "kN", New Vector2(965, 50 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Probe Water Tolerance: None", New Vector2(965, 65 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Probe Fuel: " + PlayerSettings.fuel.ToString("0.00") + " / " + PlayerSettings.fuelmax.ToString("0.00") + " Units", New Vector2(965, 80 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Langing Gear Tolerance: " + CStr(PlayerSettings.maxsped) + " mps", New Vector2(965, 95 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Fuel Consumption: " + CStr(Math.Round(PlayerSettings.consumption, 2)) + " Un/Up", New Vector2(965, 110 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Parachute Drag: " + CStr(Math.Round(PlayerSettings.Parachutu, 2)) + " mps/Up", New Vector2(965, 125 - offset), Color.Black)

        'Vehicle Rover
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Rovers:", New Vector2(965, 150 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Rovers:", New Vector2(966, 150 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Raft Upgrade: " + CStr(PlayerSettings.HasFloatie), New Vector2(965, 165 - offset), Color.Black)
        ' Energy is rounded to two decimals as text, parsed back and multiplied by 10, so 12.345
        ' shows as 123.5. The maximum shown is emax * 10 + 200.
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Battery: " + CStr(CDbl(PlayerSettings.energy.ToString("0.00")) * 10) + " / " + CStr((PlayerSettings.emax * 10) + 200) + " mAh", New Vector2(965, 180 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Solar Efficiency: " + CStr(PlayerSettings.Chargerate), New Vector2(965, 195 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Power Usage: " + CStr(PlayerSettings.UsageRate), New Vector2(965, 210 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Ore Chances: " + CStr(PlayerSettings.MiningMult), New Vector2(965, 225 - offset), Color.Black)

        'Ship Fuel
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(398, 505 - offset, 500, 28), New Rectangle(183, 1, 1, 5), Color.Black)
        ' Ship fuel uses the same 500-pixel track scheme as health, filled by
        ' ShipFuel/ShipFuelmax.
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(398, 505 - offset, CInt(PlayerSettings.ShipFuel / PlayerSettings.ShipFuelmax * 500), 28), New Rectangle(183, 1, 1, 5), Color.Brown)
        Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(370, 505 - offset, 96, 28), New Rectangle(167, 16, 23, 7), Color.White)
        'SHIP
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, PlayerSettings.ShipFuel.ToString("0.00") + " / " + PlayerSettings.ShipFuelmax.ToString("0.00") + " Units", New Vector2(370, 532 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, CStr(PlayerSettings.Missile) + " Missiles", New Vector2(370, 547 - offset), Color.Black)
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Money: $" + PlayerSettings.Moneys.ToString("0.00"), New Vector2(370, 562 - offset), Color.Black)
        ' EngineType 0 to 4 picks the label. Any other value leaves this line blank, but the
        ' consumption line is still drawn.
        Select Case PlayerSettings.EngineType
            Case 0
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Engine: Liquid Fuel Engine (Default)", New Vector2(370, 577 - offset), Color.Black)
            Case 1
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Engine: Sulpher Enhanced Fuel Engine", New Vector2(370, 577 - offset), Color.Black)
            Case 2
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Engine: Solar Engine", New Vector2(370, 577 - offset), Color.Black)
            Case 3
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Engine: Nuclear Engine", New Vector2(370, 577 - offset), Color.Black)
            Case 4
                Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Engine: InterGalactic Engine", New Vector2(370, 577 - offset), Color.Black)
        End Select
        Globals.SpriteBatch.DrawString(Fonts.Arial_14, "Consumption Rate: " + CStr(PlayerSettings.consumption) + "Un/Up", New Vector2(370, 592 - offset), Color.Black)

        Globals.SpriteBatch.End()
    End Sub
End Class
End Namespace

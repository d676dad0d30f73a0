' Shows a difficulty menu over a generated starfield and stores the choice in the shared DiffSel.
' The constructor paints a 1280x720 texture black with 201 random white pixels through DrawLive,
' then builds the entry list; only Easy, Normal, Hard and Nightmare are enabled. HandleInput moves
' MenuSelect with wrap-around and skips disabled entries. Enter maps the selected index to DiffSel
' 0 to 3, adds the Naming screen and unloads this screen by its Name.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

Namespace IxdaRio
''' <summary>
''' Represents the menu screen where the player chooses the game difficulty.
''' </summary>
Public Class Difficulty_Select
	Inherits BaseScreen

	Private Entries As New List(Of MenuEntry)
	''' <summary>
	''' Starts on index 3, the Easy entry; the selectable indices are 3, 6, 9 and 12.
	''' </summary>
	Private MenuSelect As Integer = 3
	Private MenuSize As New Vector2(250, 160)
	Private MenuPos As New Vector2(120, 80)
	Private starfield As Texture2D
	''' <summary>
	''' 0 Easy, 1 Normal, 2 Hard, 3 Nightmare; set when Enter is pressed.
	''' </summary>
	Public Shared DiffSel As Integer = 0

	Public Sub New()
		Name = "DifficultySel"
		State = ScreenState.Active

		'Background Stuff
		starfield = New Texture2D(Globals.Graphics.GraphicsDevice, 1280, 720)
		' Send, Modify and Retrieve run in sequence: target the texture, fill it black, plot the
		' stars, then read back the finished image.
		Call DrawLive.Send(starfield)
		Call DrawLive.Modify(Textures.Null, New Rectangle(0, 0, 1280, 720), New Rectangle(0, 0, 1, 1), Color.Black)
		For l = 0 To 200
			Call DrawLive.Modify(Textures.Null, New Rectangle(RNG.Free(0, 1280), RNG.Free(0, 720), 1, 1), New Rectangle(0, 0, 1, 1), Color.White)
		Next
		starfield = DrawLive.Retrieve

		'Set Menu Entries
		Call AddEntry("Choose your Difficulty", False)
		Call AddEntry("", False)
		Call AddEntry("", False)
		Call AddEntry("Easy", True)
		Call AddEntry("Recommended for first time players.", False)
		Call AddEntry("", False)
		Call AddEntry("Normal", True)
		Call AddEntry("Recommended for more experienced players.", False)
		Call AddEntry("", False)
		Call AddEntry("Hard", True)
		Call AddEntry("Recommended for a real challenge.", False)
		Call AddEntry("", False)
		Call AddEntry("Nightmare", True)
		Call AddEntry("Not recommended, this is just unfair.", False)
		Call AddEntry("", False)
		Call AddEntry("You can change this at any time.", False)
	End Sub

	''' <summary>
	''' Add a new Menu item to the screen
	''' </summary>
	Public Sub AddEntry(ByVal text As String, ByVal enabled As Boolean)
		Dim a As New MenuEntry
		With a
			.Text = text
			.Enabled = enabled
		End With
		Entries.Add(a)
	End Sub

	''' <summary>
	''' Handle user input
	''' </summary>
	Public Overrides Sub HandleInput()
		'MOVEMENT UP & DOWN
		If Input.KeyPressed(Keys.Up) Or Input.KeyPressed(Keys.W) Then
			MenuSelect -= 1
			If MenuSelect < 0 Then
				MenuSelect = Entries.Count - 1
			End If
			' Keeps stepping past disabled entries, so the list needs at least one enabled entry
			' or this loop never ends.
			While Entries(MenuSelect).Enabled = False
				MenuSelect -= 1
				If MenuSelect < 0 Then
					MenuSelect = Entries.Count - 1
				End If
			End While
		End If

		If Input.KeyPressed(Keys.Down) Or Input.KeyPressed(Keys.S) Then
			MenuSelect += 1
			If MenuSelect > Entries.Count - 1 Then
				MenuSelect = 0
			End If
			While Entries(MenuSelect).Enabled = False
				MenuSelect += 1
				If MenuSelect > Entries.Count - 1 Then
					MenuSelect = 0
				End If
			End While
		End If
		If Input.KeyPressed(Keys.Enter) Then
			' These indices must match the positions of the enabled entries added in the
			' constructor; inserting an entry shifts them.
			Select Case MenuSelect
				Case 3
					'Easy
					DiffSel = 0
				Case 6
					'Normal
					DiffSel = 1
				Case 9
					'Hard
					DiffSel = 2
				Case 12
					'Nightmare
					DiffSel = 3
			End Select
			' UnloadScreen looks the screen up by the Name set in the constructor, so the two
			' strings must stay equal.
			ScreenManager.AddScreen(New Naming)
			ScreenManager.UnloadScreen("DifficultySel")
		End If
	End Sub

	Public Overrides Sub Update()
	End Sub

	Public Overrides Sub Draw()
		Globals.SpriteBatch.Begin(SpriteSortMode.BackToFront, BlendState.AlphaBlend, SamplerState.PointClamp, DepthStencilState.Default, RasterizerState.CullNone)
		Globals.SpriteBatch.Draw(starfield, New Rectangle(0, 0, 1280, 720), Color.White)
		' The start offset is 80 + 160/8 - 120 = -20; each entry is centred horizontally on
		' GameSize and sits 30 px below the one before.
		Dim a As Integer = CInt(MenuPos.Y + MenuSize.Y / 8 - 120)
		For e = 0 To Entries.Count - 1
			' The selected entry is drawn gold, other enabled entries white and disabled text
			' gray.
			If e = MenuSelect Then
				Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(e).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(e).Text).X / 2, Globals.GameSize.Y / 5 + a), Color.Gold)
			Else
				If Entries(e).Enabled = True Then
					Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(e).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(e).Text).X / 2, Globals.GameSize.Y / 5 + a), Color.White)
				Else
					Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, Entries(e).Text, New Vector2(Globals.GameSize.X / 2 - Fonts.OCRAEXT.MeasureString(Entries(e).Text).X / 2, Globals.GameSize.Y / 5 + a), Color.Gray)
				End If
			End If
			a += 30
		Next
		Globals.SpriteBatch.End()
	End Sub

End Class
End Namespace

' Draws the on-screen interface in one sprite batch: a full-screen backdrop texture first, then a
' panel body chosen by GUI.Format. The panel can be a selected-star panel, a minimap of the
' current system, a height, velocity and gravity readout, ore bars with an energy gauge, or a
' selected-galaxy panel. Formats 5 to 7 add the selected body's icon and a grid of small status
' cells, and most formats add a ship stats panel with an optional ore inventory grid. A quest
' summary, a quest-complete banner, floating item labels and an incoming-call icon are drawn after
' that. Besides drawing, it sets the oresnew field and may set a body's Qst flag, so the shared
' game state it reads must be filled before Draw runs.
Option Strict Off
Imports System.Windows.Forms
Imports Microsoft.Xna
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework
Imports Stellaxy2.DataBase
Namespace Stellaxy2
Partial Public Class GUIX : Inherits BaseScreen
	Public Overrides Sub Draw()
		' Immediate sorting draws each sprite at the moment its call is made, so everything below
		' layers by statement order and later calls paint over earlier ones. The stacked star
		' layers and the 'None' overwrite of status cells depend on this. PointClamp keeps small
		' sprite-sheet cells sharp when they are stretched, for example a 23-pixel cell scaled to
		' 81 pixels. The matching End comes after the visibility check, so Begin and End stay
		' paired even when nothing is drawn.
		Globals.SpriteBatch.Begin(Microsoft.Xna.Framework.Graphics.SpriteSortMode.Immediate, Microsoft.Xna.Framework.Graphics.BlendState.AlphaBlend, Microsoft.Xna.Framework.Graphics.SamplerState.PointClamp, Nothing, Nothing, Nothing)
		' Both flags must be true for any content to draw, and VB's And evaluates both operands.
		' When either flag is false, the batch still begins and ends but stays empty.
		If USeME And ScreenManager.ShowGUI = True Then
			' The backdrop is stretched to the full game size and drawn first, so every panel
			' element lands on top of it.
			Globals.SpriteBatch.Draw(DrawScreen, New Rectangle(0, 0, CInt(Globals.GameSize.X), CInt(Globals.GameSize.Y)), Microsoft.Xna.Framework.Color.White)
			' Each Format value picks one panel body. Values with no Case, for example 1 to 3 or
			' 10, draw nothing in this block, while the shared blocks after End Select still run
			' according to their own Format tests.
			Select Case GUI.Format
				Case 4
					' The literal 'None Selected' means no selection. For it, only the placeholder
					' row of six small cells in the final Else branch is drawn, with no name or
					' big icon.
					If PCInfo.StarName <> "None Selected" Then
						' Names ending in an asterisk mark special locations. Each gets a fixed
						' 81x81 icon from its own sprite-sheet cell plus six 15x15 cells in a
						' 3-by-2 grid at x 104, 120, 136 and y 566, 582, spaced 16 pixels apart.
						' Matching is exact, so a name that differs in case or spacing falls
						' through to the generic star branch.
						If PCInfo.StarName = "TradeCentre*" Then
							' The name is placed at y 601 here and in the generic star branch, but
							' at y 600 in the other special branches.
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 601), Microsoft.Xna.Framework.Color.Black)
							' The 23x23 source cell is stretched into the 81x81 box, roughly a
							' 3.5x scale.
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(193, 396, 23, 23), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						ElseIf PCInfo.StarName = "Wormhole*" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							' This branch uses the same six cells as the branch above; only the
							' big icon's source cell changes.
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1029, 423, 31, 31), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						ElseIf PCInfo.StarName = "Gas Cloud*" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(923, 968, 31, 31), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							' In this branch and the next four, the cell at (136, 566) takes
							' source row 441 instead of 473. That is the only cell that differs
							' from the first two special branches.
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						ElseIf PCInfo.StarName = "Faction Battle*" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(891, 968, 31, 31), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)

						ElseIf PCInfo.StarName = "Dungeon*" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(731, 1003, 31, 31), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						ElseIf PCInfo.StarName = "Puzzle*" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(859, 968, 31, 31), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						ElseIf PCInfo.StarName = "Outpost*" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(859, 1000, 31, 31), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						ElseIf PCInfo.StarName = "Wrecked Ship!" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 600), Microsoft.Xna.Framework.Color.Black)
							' Alien values 0 to 5 each have their own source cell and their own
							' destination box, sized to the source's shape. For example, the 27x20
							' cell becomes 81x60 (exactly 3x) and the 19x17 cell becomes 76x68
							' (exactly 4x). Any other value reuses the Alien 0 cell, tinted red
							' instead of white.
							Select Case Galaxy_Map.WrShip.Alien
								Case 0
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(167, 272, 11, 11), Microsoft.Xna.Framework.Color.White)
								Case 1
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 525, 81, 60), New Rectangle(608, 25, 27, 20), Microsoft.Xna.Framework.Color.White)
								Case 2
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(588, 1, 19, 19), Microsoft.Xna.Framework.Color.White)
								Case 3
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 520, 81, 69), New Rectangle(608, 1, 27, 23), Microsoft.Xna.Framework.Color.White)
								Case 4
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(20, 515, 65, 81), New Rectangle(636, 1, 13, 16), Microsoft.Xna.Framework.Color.White)
								Case 5
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(12, 525, 76, 68), New Rectangle(650, 1, 19, 17), Microsoft.Xna.Framework.Color.White)
								Case Else
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(167, 272, 11, 11), Microsoft.Xna.Framework.Color.Red)
							End Select

							' After the icon, the cell grid matches the asterisk branches that use
							' row 441 at (136, 566).
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							' Any other name is treated as a star and looked up in Stars.Locations
							' at index PCInfo.StarGUI. Every branch below reads that same entry.
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.StarName, New Vector2(2, 601), Microsoft.Xna.Framework.Color.Black)
							' Size 50 selects a three-layer icon: three 94x95 cells drawn into the
							' same 81x81 box, tinted colour3, then colour2, then colour. Because
							' of Immediate sorting, colour ends on top. These stars skip the Type,
							' Planets, Aliens and QQ checks used in the Else branch.
							If Stars.Locations(PCInfo.StarGUI).Size = 50 Then
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(934, 423, 94, 95), Stars.Locations(PCInfo.StarGUI).colour3)
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(839, 423, 94, 95), Stars.Locations(PCInfo.StarGUI).colour2)
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(744, 423, 94, 95), Stars.Locations(PCInfo.StarGUI).colour)

								' For size-50 stars, the cell at (104, 566) uses row 425 instead
								' of row 457 and is drawn in white. The other five cells keep
								' fixed variants.
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)

								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)

								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Else
								' Types 0 to 6 pick the icon cell, tinted with the star's colour;
								' any other Type draws no main icon. Type 3's source cell is
								' 50x41, so stretching it into the square 81x81 box scales it
								' unevenly.
								Select Case Stars.Locations(PCInfo.StarGUI).Type
									Case 0
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(256, 425, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 1
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(695, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 2
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1072, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 3
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(832, 903, 50, 41), Stars.Locations(PCInfo.StarGUI).colour)
									Case 4
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(883, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 5
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(946, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 6
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1009, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
								End Select
								' With at least one planet, a row of 10x10 dots is drawn along y
								' 705, each tinted by its PlanetData entry. The cell at (120, 566)
								' also switches to its row-425 variant.
								If Stars.Locations(PCInfo.StarGUI).Planets > 0 Then
									Dim aa As Integer
									' A dot's x is -10 + aa * 15, so aa = 1 lands at x 5 and aa =
									' 3 at x 35. The loop runs through aa = Planets inclusive, so
									' PlanetData must hold at least Planets + 1 entries.
									For aa = 0 To Stars.Locations(PCInfo.StarGUI).Planets Step 1
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(-10 + aa * 15, 705, 10, 10), New Rectangle(318, 394, 29, 29), Stars.Locations(PCInfo.StarGUI).PlanetData(aa))
									Next
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
									' More than 0 aliens switches the cell at (104, 582) to its
									' row-441 variant, and more than 5 also switches the cell at
									' (120, 582). For example, Aliens = 3 changes only the first
									' cell, while Aliens = 8 changes both.
									If Stars.Locations(PCInfo.StarGUI).Aliens > 0 Then
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
										If Stars.Locations(PCInfo.StarGUI).Aliens > 5 Then
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
										Else
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
										End If
									Else
										' With no aliens, both cells keep their row-473 variants,
										' the same as for a star with no planets.
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
									End If
								Else
									' Without planets, the alien count is never checked, so these
									' three cells always show their default variants.
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
								End If
								' This cell is drawn after the branches above and is tinted by the
								' star colour passed through Maths.RGBtoK, rather than white.
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 425, 15, 15), Maths.RGBtoK(Stars.Locations(PCInfo.StarGUI).colour))
								' Type 0 stars get the row-473 variant at (136, 566); every other
								' type gets row 441.
								If Not Stars.Locations(PCInfo.StarGUI).Type = 0 Then
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
								Else
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
								End If
								' QQ selects row 441 over row 473 for the last cell of the grid.
								If Stars.Locations(PCInfo.StarGUI).QQ Then
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
								Else
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
								End If
							End If
						End If
					Else
						' Placeholder grid for no selection: the same six positions in their
						' default variants, with no name or big icon.
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(382, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(398, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
					End If
				' Minimap of the current system. Each object's MiniMap offset is shifted by (92,
				' 662) and drawn as a 5x5 dot only when the shifted point lies strictly inside x
				' 2..197 and y 618..718. Example: MiniMap (10, -20) becomes (102, 642) and is
				' drawn, while MiniMap (110, 0) becomes x 202 and is skipped.
				Case 5
					' 'Sun' reads the CB_SunSS array and every other name reads CB_StarModule.
					' Both branches draw in passes, so objects in later passes cover earlier ones
					' at the same spot.
					Select Case PCInfo.StarName
						Case "Sun"
							Dim i As Integer
							' Indices 91 to 200 are drawn first, so any of the bodies in 0 to 9,
							' drawn next, cover them when they overlap.
							For i = 91 To 200 Step 1
								If CB_SunSS(i).Showing = True And CB_SunSS(i).destroyed = False Then

									If CB_SunSS(i).MiniMap.X + 92 > 2 And CB_SunSS(i).MiniMap.X + 92 < 197 And CB_SunSS(i).MiniMap.Y + 662 < 718 And CB_SunSS(i).MiniMap.Y + 662 > 618 Then
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_SunSS(i).MiniMap.X + 92, CB_SunSS(i).MiniMap.Y + 662, 5, 5), New Rectangle(84, 2, 5, 5), CB_SunSS(i).Colour)
									End If

								End If
							Next
							' Index 0 squeezes a 7x7 source cell into the same 5x5 dot, which
							' gives it a different look from every other index.
							For i = 0 To 9 Step 1
								If CB_SunSS(i).Showing = True And CB_SunSS(i).destroyed = False Then
									If CB_SunSS(i).MiniMap.X + 92 > 2 And CB_SunSS(i).MiniMap.X + 92 < 197 And CB_SunSS(i).MiniMap.Y + 662 < 718 And CB_SunSS(i).MiniMap.Y + 662 > 618 Then
										If i <> 0 Then
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_SunSS(i).MiniMap.X + 92, CB_SunSS(i).MiniMap.Y + 662, 5, 5), New Rectangle(84, 2, 5, 5), CB_SunSS(i).Colour)
										Else
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_SunSS(i).MiniMap.X + 92, CB_SunSS(i).MiniMap.Y + 662, 5, 5), New Rectangle(101, 2, 7, 7), CB_SunSS(i).Colour)
										End If
									End If

								End If
							Next
							' Index 91 is drawn again after everything else so it stays on top,
							' even though the first pass already drew it.
							If CB_SunSS(91).Showing = True And CB_SunSS(91).destroyed = False Then
								If CB_SunSS(91).MiniMap.X + 92 > 2 And CB_SunSS(91).MiniMap.X + 92 < 197 And CB_SunSS(91).MiniMap.Y + 662 < 718 And CB_SunSS(91).MiniMap.Y + 662 > 618 Then
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_SunSS(91).MiniMap.X + 92, CB_SunSS(91).MiniMap.Y + 662, 5, 5), New Rectangle(84, 2, 5, 5), CB_SunSS(91).Colour)
								End If
							End If

						Case Else
							Dim i As Integer
							' The non-Sun first pass uses indices 4091 to 4200, the same span as
							' the Sun array's 91 to 200 shifted by 4000.
							For i = 4091 To 4200 Step 1
								If CB_StarModule(i).Showing = True And CB_StarModule(i).destroyed = False Then
									If CB_StarModule(i).MiniMap.X + 92 > 2 And CB_StarModule(i).MiniMap.X + 92 < 197 And CB_StarModule(i).MiniMap.Y + 662 < 718 And CB_StarModule(i).MiniMap.Y + 662 > 618 Then
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(i).MiniMap.X + 92, CB_StarModule(i).MiniMap.Y + 662, 5, 5), New Rectangle(84, 2, 5, 5), CB_StarModule(i).Colour)
									End If
								End If
							Next
							Dim x As Integer
							' The loop's upper bound is read from element 0's satts, so element 0
							' carries the count for the list. Entries are skipped if their Info
							' contains 'Asteroid' (a case-sensitive match), if showme is false, or
							' if parint is not 0.
							For x = 0 To CB_StarModule(0).satts Step 1
								If CB_StarModule(x).Showing = True And CB_StarModule(x).Info.Contains("Asteroid") = False And CB_StarModule(x).showme = True And CB_StarModule(x).parint = 0 Then
									If CB_StarModule(x).MiniMap.X + 92 > 2 And CB_StarModule(x).MiniMap.X + 92 < 197 And CB_StarModule(x).MiniMap.Y + 662 < 718 And CB_StarModule(x).MiniMap.Y + 662 > 618 Then
										If x <> 0 Then
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(x).MiniMap.X + 92, CB_StarModule(x).MiniMap.Y + 662, 5, 5), New Rectangle(84, 2, 5, 5), CB_StarModule(x).Colour)
										Else
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CB_StarModule(x).MiniMap.X + 92, CB_StarModule(x).MiniMap.Y + 662, 5, 5), New Rectangle(101, 2, 7, 7), CB_StarModule(x).Colour)
										End If
									End If
								End If
							Next
					End Select
					' A 10x10 red marker is drawn at (91, 660) after all the dots. That is one
					' pixel left and two up from the (92, 662) offset, so it covers any dot whose
					' MiniMap offset is (0, 0).
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(91, 660, 10, 10), New Rectangle(72, 2, 10, 10), Microsoft.Xna.Framework.Color.Red)
					' The label puts a CR LF pair and five spaces before the value, so the value
					' prints on a second, indented line. The value comes from SunSS or StarModule
					' to match the array used for the dots.
					If PCInfo.StarName = "Sun" Then
						Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " + Chr(13) + Chr(10) + "     " + CStr(SunSS.letstop), New Vector2(118, 520), Microsoft.Xna.Framework.Color.White)
					Else
						Globals.SpriteBatch.DrawString(Fonts.Arial_16, "Auto Cling: " + Chr(13) + Chr(10) + "     " + CStr(StarModule.letstop), New Vector2(118, 520), Microsoft.Xna.Framework.Color.White)
					End If
				Case 6
					' Height takes the current chunk's terrain sample at column 640 - Pos.X, then
					' adds Landing.Height and the chunk Offset. Example: Pos.X = 140 reads
					' Terr(500); with Terr(500) = 30, Height = 120 and Offset = 10, it prints
					' 'Height: 160'. The computed column must be a valid index into Terr.
					Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Height: " + CStr(CInt(MPS2.Chunks(MPS2.CurrChunk).Terr(CInt(640 - MPS2.Chunks(MPS2.CurrChunk).Pos.X)) + Landing.Height + MPS2.Chunks(MPS2.CurrChunk).Offset)), New Vector2(63, 687), Microsoft.Xna.Framework.Color.Red)
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(59, 618, 80, 80), New Rectangle(229, 420, 26, 26), Microsoft.Xna.Framework.Color.White)

					' The needle uses vertical velocity clamped to -80..80, while the text below
					' shows a separately clamped squared value.
					Dim VelYX As Integer = CInt(Landing.Vel.Y)
					If VelYX > 80 Then VelYX = 80
					If VelYX < -80 Then VelYX = -80
					' The printed 'Velocity' is Vel.Y squared, so the sign is lost: Vel.Y of -8
					' and of 8 both print 64. Vel.Y = 75 gives 5625, which is capped at 4900.
					Dim VelYI As Integer = CInt(Landing.Vel.Y ^ 2)
					If VelYI > 4900 Then VelYI = 4900
					If VelYI < -4900 Then VelYI = -4900
					' Rotation is |VelYX / 20| - 0.5 radians around the sprite's left-middle
					' origin (0, 0.5). Vel.Y 0 gives -0.5, Vel.Y 30 or -30 gives 1.0, and the
					' clamp at 80 limits the angle to 3.5. The / operator is floating division, so
					' 30 / 20 is 1.5, not 1.
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(99, 660, -40, 1), New Rectangle(229, 449, 26, 1), Microsoft.Xna.Framework.Color.White, (Math.Abs(VelYX / 20) - 0.5), New Vector2(0, 0.5), Microsoft.Xna.Framework.Graphics.SpriteEffects.None, 0)
					Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Velocity: " + Chr(13) + Chr(10) + CStr(VelYI) + "mps", New Vector2(79, 631), Microsoft.Xna.Framework.Color.Red)
					' The bottom bar's colour and the gravity value come from the body at
					' PCInfo.Body, in whichever array matches the star name.
					Select Case PCInfo.StarName
						Case "Sun"
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(3, 708, 196, 10), New Rectangle(257, 493, 195, 10), CB_SunSS(PCInfo.Body).Colous(0))
							' Gravity is shown multiplied by 10 with a 'g' suffix, so a Gravity of
							' 0.5 prints as 5g.
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Gravity: " + Chr(13) + Chr(10) + CStr(CB_SunSS(PCInfo.Body).Gravity * 10) + "g", New Vector2(150, 631), Microsoft.Xna.Framework.Color.Red)
						Case Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(3, 708, 196, 10), New Rectangle(257, 493, 195, 10), CB_StarModule(PCInfo.Body).Colous(0))
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Gravity: " + Chr(13) + Chr(10) + CStr(CB_StarModule(PCInfo.Body).Gravity * 10) + "g", New Vector2(150, 631), Microsoft.Xna.Framework.Color.Red)
					End Select
					' A 1x12 red line at x 2 marks the left end of the 186-pixel height track.
					Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2, 706, 1, 12), Microsoft.Xna.Framework.Color.Red)
					' The marker slides from x 2 at height 0 to x 188 at PermaHeight, and stays at
					' 188 for any height above that. Example: Height 50 with PermaHeight 200 gives
					' 2 + 46.5 = 48.5, which CInt rounds half to even, to 48.
					If Landing.Height > Landing.PermaHeight Then
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(188, 701, 7, 9), New Rectangle(131, 43, 7, 9), Microsoft.Xna.Framework.Color.White)
					Else
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(2 + (Landing.Height / Landing.PermaHeight) * 186), 701, 7, 9), New Rectangle(131, 43, 7, 9), Microsoft.Xna.Framework.Color.White)
					End If
				Case 7
					' RNG.Fixed receives the landing height divided by ten, rounded half to even
					' by CInt, so a height of 125 passes 12.
					RNG.Fixed(0, 1, CInt(Landing.Height / 10), True)
					Dim i As Integer
					' Draws up to 24 ore bars, 4 pixels wide and 5 apart starting at x 2, each
					' five times the body's amount of that ore tall. Example: i = 3 with Ores(3) =
					' 6 draws at x 17 and is 30 pixels tall. Bodies whose Info contains 'Asteroid'
					' show only ores 0 to 8. The Sun test inside the loop picks CB_SunSS or
					' CB_StarModule.
					For i = 0 To 23
						If PCInfo.StarName = "Sun" Then
							If CB_SunSS(PCInfo.Body).Info.Contains("Asteroid") Then
								If i < 9 Then
									Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + i * 5, 618, 4, CInt(CB_SunSS(PCInfo.Body).Ores(i) * 5)), OresINDEX(i).Colour)
								End If
							Else
								Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + i * 5, 618, 4, CInt(CB_SunSS(PCInfo.Body).Ores(i) * 5)), OresINDEX(i).Colour)
							End If
						Else
							If CB_StarModule(PCInfo.Body).Info.Contains("Asteroid") Then
								If i < 9 Then
									Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + i * 5, 618, 4, CInt(CB_StarModule(PCInfo.Body).Ores(i) * 5)), OresINDEX(i).Colour)
								End If
							Else
								Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(2 + i * 5, 618, 4, CInt(CB_StarModule(PCInfo.Body).Ores(i) * 5)), OresINDEX(i).Colour)

							End If
						End If
					Next
					' Frame for the energy gauge. The six bars below stack upward from y 700 to y
					' 640 in 12-pixel steps.
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(151, 622, 48, 96), New Rectangle(163, 29, 8, 16), Microsoft.Xna.Framework.Color.White)
					' Energy is rounded to an Integer before the comparisons. Expressions such as
					' emax / 6 * 5 use floating division, so the thresholds need not be whole
					' numbers.
					Dim energy As Integer = CInt(PlayerSettings.energy)
					Dim emax As Integer = PlayerSettings.emax

					' Each bar lights when energy is above its fraction of emax. With emax 60,
					' energy 45 clears 40, 30, 20 and 10 but not 50 or 60, so the four lower bars
					' light. The top bar needs energy above emax itself.
					If energy > emax Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 640, 24, 6), New Microsoft.Xna.Framework.Color(0, 255, 0))
					If energy > emax / 6 * 5 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 652, 24, 6), New Microsoft.Xna.Framework.Color(150, 255, 0))
					If energy > emax / 3 * 2 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 664, 24, 6), New Microsoft.Xna.Framework.Color(255, 255, 0))
					If energy > emax / 2 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 676, 24, 6), New Microsoft.Xna.Framework.Color(255, 160, 0))
					If energy > emax / 3 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 688, 24, 6), New Microsoft.Xna.Framework.Color(255, 100, 0))
					If energy > emax / 6 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Microsoft.Xna.Framework.Color(255, 0, 0))
					' At or below one sixth of emax, the bottom red bar is drawn again only while
					' GUI.battlow is under 50. At or below zero, a grey block covers the same
					' slot; it is drawn last, so it wins.
					If energy <= emax / 6 And GUI.battlow < 50 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Microsoft.Xna.Framework.Color(255, 0, 0))
					If energy <= 0 Then Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(163, 700, 24, 6), New Microsoft.Xna.Framework.Color(48, 48, 48))
				' Selected-galaxy panel. A selected value of 0 or more indexes Galaxies.GA, -69
				' shows a fixed label and one cell, and any other negative value draws nothing.
				Case 9

					If Galaxy_View.selected > -1 Then
						Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, Galaxies.GA(Galaxy_View.selected).Name, New Vector2(2, 601), Microsoft.Xna.Framework.Color.Black)
						Dim greymat As Boolean = False
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						Dim special As Boolean = False
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						' Type picks stacked layers in one 81x81 box, each tinted by its own
						' colours entry. Types 10–13 and 30–33 use four layers 128 pixels apart in
						' the source, 20–23 use two, and 40–43 and 80 use one. The last digit
						' shifts the source 32 pixels right, so type 12 starts at x 439 versus 375
						' for type 10. Unlisted types draw no icon. colours needs as many entries
						' as the type uses.
						Select Case Galaxies.GA(Galaxy_View.selected).Type
							Case 10
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(375, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(503, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(631, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(759, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 11
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(407, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(535, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(663, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(791, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 12
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(439, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(567, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(695, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(823, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 13
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(471, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(599, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(727, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(855, 519, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 20
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(375, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(503, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
							Case 21
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(407, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(535, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
							Case 22
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(439, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(567, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
							Case 23
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(471, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(599, 551, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
							Case 30
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(375, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(503, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(631, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(759, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 31
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(407, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(535, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(663, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(791, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 32
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(439, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(567, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(695, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(823, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 33
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(471, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(599, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(1))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(727, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(2))
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(855, 583, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(3))
							Case 40
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(247, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
							Case 41
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(279, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
							Case 42
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(311, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
							Case 43
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(343, 677, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))
							' Types 50, 60 and 70 are drawn rotated by the galaxy's rotate value.
							' The origin (15.5, 15.5) is the centre of the 31x31 source and lands
							' on the destination's X and Y. The 62x62 sprite is therefore centred
							' on (50, 557), spanning x 19..81 and y 526..588, inside the usual
							' 81x81 box at (10, 515).
							Case 50
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50, 557, 62, 62), New Rectangle(247, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0), Galaxies.GA(Galaxy_View.selected).rotate, New Vector2(15.5, 15.5), Microsoft.Xna.Framework.Graphics.SpriteEffects.None, 0)
							Case 60
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50, 557, 62, 62), New Rectangle(279, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0), Galaxies.GA(Galaxy_View.selected).rotate, New Vector2(15.5, 15.5), Microsoft.Xna.Framework.Graphics.SpriteEffects.None, 0)
							Case 70
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(50, 557, 62, 62), New Rectangle(311, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0), Galaxies.GA(Galaxy_View.selected).rotate, New Vector2(15.5, 15.5), Microsoft.Xna.Framework.Graphics.SpriteEffects.None, 0)
							Case 80
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(343, 709, 31, 31), Galaxies.GA(Galaxy_View.selected).colours(0))

						End Select


					ElseIf Galaxy_View.selected = -69 Then
						' -69 is a second recognised selection value, with its own fixed label and
						' a single row-441 cell at (104, 566).
						Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, "Skia Fathership*", New Vector2(2, 601), Microsoft.Xna.Framework.Color.Black)
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(366, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
					End If


				' Formats 86, 100 and 8 have empty bodies, so they draw nothing in this block.
				' Format 86's ore grid is drawn further down, after the item labels.
				Case 86


				Case 100


				Case 8

			End Select

			' Formats 5, 6 and 7 share the selected-body panel: the body's name with an Enter
			' prompt, its icon, and status cells from x 104 to 168. The first Select draws the
			' name and icon, and the second draws the cells. 'Sun' reads CB_SunSS; any other star
			' name reads CB_StarModule.
			If GUI.Format > 4 And GUI.Format < 8 Then
				Select Case PCInfo.StarName
					Case "Sun"
						' 'None' means no body is targeted, so no name or icon is drawn here. The
						' status cells below still read element PCInfo.Body and are then painted
						' over by the 'None' block.
						If PCInfo.BodyName <> "None" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName + " - Press Enter", New Vector2(2, 601), Microsoft.Xna.Framework.Color.Black)
							' Comets use one fixed cell tinted SaddleBrown, regardless of their
							' index.
							If PCInfo.BodyName = "Comet*" Then
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(671, 570, 12, 12), Microsoft.Xna.Framework.Color.SaddleBrown)
							Else
								' In the Sun array, indices 0 to 10 map to fixed cells, with 0
								' tinted by CB_SunSS(0).Colour; higher indices are matched by
								' BodyName instead. Indices 6 and 7 use non-square boxes (81x40
								' and 78x81) that follow their source cells' shapes.
								Select Case PCInfo.Body
									Case 0 'Sun
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(256, 425, 62, 62), CB_SunSS(0).Colour)
									Case 1
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 30, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 2
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 30, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 3
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 61, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 4
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 61, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 5
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 61, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 6
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 535, 81, 40), New Rectangle(158, 195, 59, 31), Microsoft.Xna.Framework.Color.White)
									Case 7
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 78, 81), New Rectangle(148, 296, 31, 35), Microsoft.Xna.Framework.Color.White)
									Case 8
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 92, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 9
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 216, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case 10
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 92, 31, 31), Microsoft.Xna.Framework.Color.White)
									Case Else
										' Higher indices are matched by exact BodyName. An
										' unmatched name falls through to the size-scaled generic
										' sprite.
										Select Case PCInfo.BodyName
											Case "Io"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 371, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Europa"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 371, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Ganymede"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 371, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Callisto"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 402, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "April"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 526, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Mimas"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 402, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Enceladus"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 402, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Tethys"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(94, 402, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Dione"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 433, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Rhea"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 433, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Titan"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 433, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Miranda"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(94, 433, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Ariel"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 464, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Umbriel"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 464, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Titania"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 464, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Oberon"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(94, 464, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Saber"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 526, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Angelo"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(94, 495, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Triton"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 495, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Charon"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 495, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Ceres"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 371, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case Else
												' The generic sprite scales with Size so that 4
												' fills the 81-pixel box and smaller sizes stay
												' centred: x = 10 + (4 - Size.X) * 10.125 and width
												' = 20.25 * Size.X. Size 2 gives x 30.25 and width
												' 40.5, which CInt rounds half to even to 30 and 40,
												' centred near x 50. The same rule applies
												' vertically.
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(10 + (4 - CB_SunSS(PCInfo.Body).Size.X) * (81 / 8)), CInt(515 + (4 - CB_SunSS(PCInfo.Body).Size.Y) * (81 / 8)), CInt((81 / 4) * CB_SunSS(PCInfo.Body).Size.X), CInt((81 / 4) * CB_SunSS(PCInfo.Body).Size.Y)), New Rectangle(31, 2, 20, 24), CB_SunSS(PCInfo.Body).Colour)
										End Select
								End Select
							End If

						End If
					Case Else
						If PCInfo.BodyName <> "None" Then
							Globals.SpriteBatch.DrawString(Fonts.OCRAEXT8, PCInfo.BodyName + " - Press Enter", New Vector2(2, 601), Microsoft.Xna.Framework.Color.Black)

							If PCInfo.BodyName = "Comet*" Then
								Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(671, 570, 12, 12), Microsoft.Xna.Framework.Color.SaddleBrown)
							ElseIf PCInfo.Body = 0 Then
								Select Case Stars.Locations(PCInfo.StarGUI).Type
									Case 0
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(256, 425, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 1
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(695, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 2
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1072, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 3
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(832, 903, 50, 41), Stars.Locations(PCInfo.StarGUI).colour)
									Case 4
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(883, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 5
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(946, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
									Case 6
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1009, 903, 62, 62), Stars.Locations(PCInfo.StarGUI).colour)
								End Select
							Else
								' Indices up to CB_StarModule(0).satts are the listed bodies.
								' Manual bodies look up a fixed cell by exact Name, and a few are
								' tinted with the body's Colour. Non-manual bodies draw the
								' photigropho texture for that index with a frame cell over it.
								If PCInfo.Body <= CB_StarModule(0).satts Then
									If CB_StarModule(PCInfo.Body).manual Then
										Select Case CB_StarModule(PCInfo.Body).Name
											Case "Ekzerra"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 247, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Moho"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 123, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Eve"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 154, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Gilly"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(3, 8, 21, 18), CB_StarModule(PCInfo.Body).Colour)
											Case "Kerbin"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 154, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Mun"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 154, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Minmas"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(3, 8, 21, 18), CB_StarModule(PCInfo.Body).Colour)
											Case "Duna"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 154, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Ike"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 92, 31, 31), CB_StarModule(PCInfo.Body).Colour)
											Case "Dres"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 185, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Jool"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 185, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Vall"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 185, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Laythe"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 185, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Tylo"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 216, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Pol"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 216, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Bop"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(3, 8, 21, 18), CB_StarModule(PCInfo.Body).Colour)
											Case "Eeloo"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 216, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Mann"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 247, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Pandora"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 123, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Polyphemus"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 123, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Hel"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 247, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Octopopoulos"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 278, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Sovyett"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 278, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Blob"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 278, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Home"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(95, 278, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Proxima Centauri b"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 309, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Gallifrey"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(32, 309, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Donk"
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(64, 309, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case "Ale"

												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1, 619, 31, 31), Microsoft.Xna.Framework.Color.White)
											Case Else
												Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(10 + (4 - CB_StarModule(PCInfo.Body).Size.X) * (81 / 8)), CInt(515 + (4 - CB_StarModule(PCInfo.Body).Size.Y) * (81 / 8)), CInt((81 / 4) * CB_StarModule(PCInfo.Body).Size.X), CInt((81 / 4) * CB_StarModule(PCInfo.Body).Size.Y)), New Rectangle(31, 2, 20, 24), CB_StarModule(PCInfo.Body).Colour)

										End Select
									Else
										' The per-body texture is drawn from its top-left 31x31
										' region, then the frame sprite is drawn into the same box
										' on top of it.
										Globals.SpriteBatch.Draw(photigropho(PCInfo.Body), New Rectangle(10, 515, 81, 81), New Rectangle(0, 0, 31, 31), Microsoft.Xna.Framework.Color.White)
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(129, 396, 31, 31), Microsoft.Xna.Framework.Color.White)
									End If

								Else
									' For indices beyond satts, the two gate names get fixed
									' untinted cells, and a manual body with Size.X equal to
									' Size.Y uses its photigropho texture with the frame. Anything
									' else gets the size-scaled sprite, here with a different
									' source cell from the one used for listed bodies.
									If CB_StarModule(PCInfo.Body).Name = "Warp Gate" Then
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(1009, 903, 62, 62), Microsoft.Xna.Framework.Color.White)
									ElseIf CB_StarModule(PCInfo.Body).Name = "Qwarp Gate" Then
										Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(946, 903, 62, 62), Microsoft.Xna.Framework.Color.White)
									Else
										If CB_StarModule(PCInfo.Body).manual And CB_StarModule(PCInfo.Body).Size.X = CB_StarModule(PCInfo.Body).Size.Y Then
											Globals.SpriteBatch.Draw(photigropho(PCInfo.Body), New Rectangle(10, 515, 81, 81), New Rectangle(0, 0, 31, 31), Microsoft.Xna.Framework.Color.White)
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(10, 515, 81, 81), New Rectangle(129, 396, 31, 31), Microsoft.Xna.Framework.Color.White)

										Else
											Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(10 + (4 - CB_StarModule(PCInfo.Body).Size.X) * (81 / 8)), CInt(515 + (4 - CB_StarModule(PCInfo.Body).Size.Y) * (81 / 8)), CInt((81 / 4) * CB_StarModule(PCInfo.Body).Size.X), CInt((81 / 4) * CB_StarModule(PCInfo.Body).Size.Y)), New Rectangle(3, 8, 21, 18), CB_StarModule(PCInfo.Body).Colour)

										End If
									End If
								End If
							End If
						End If

				End Select
				' Status cells for the selected body, each choosing between two source rows based
				' on a flag. They also run when BodyName is 'None', reading element PCInfo.Body,
				' before the 'None' block paints over them.
				Select Case PCInfo.StarName
					Case "Sun"
						' atmosphere sets two cells, (104, 566) and (136, 566), to row 425 or row
						' 457 of their columns.
						If CB_SunSS(PCInfo.Body).atmosphere = True Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(318, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(350, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(318, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(350, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						' hasocean picks row 441 or row 473 for the cell at (104, 582).
						If CB_SunSS(PCInfo.Body).hasocean = True Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(318, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(318, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						' Landable requires the flag, an index above 0 and a non-comet name, so
						' the star at index 0 never shows the row-425 variant here.
						If CB_SunSS(PCInfo.Body).landable = True And PCInfo.Body > 0 And PCInfo.BodyName <> "Comet*" Then

							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(334, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(334, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						' Life above 0 switches (120, 582) to row 441, and Life above 3 also
						' switches (136, 582). Life 2 switches one cell, and Life 5 switches both.
						If CB_SunSS(PCInfo.Body).Life > 0 Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(334, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If CB_SunSS(PCInfo.Body).Life > 3 Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(350, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						Dim special As Boolean = False
						' In this branch, the cell at (152, 582) is always the row-473 variant.
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 582, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						If CB_SunSS(PCInfo.Body).Qst Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 582, 15, 15), New Rectangle(382, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If

						' Comets use source x 429 for the cell at (168, 566); every other body
						' uses x 414.
						If PCInfo.BodyName = "Comet*" Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 566, 15, 15), New Rectangle(429, 432, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 566, 15, 15), New Rectangle(414, 432, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If


						' With no body selected, every status cell is redrawn in its default
						' variant on top of the cells just drawn. The cell at (152, 566) takes the
						' fixed blue that out-of-range offsets also get. Immediate sorting is what
						' makes this overwrite visible.
						If PCInfo.BodyName = "None" Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(318, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(350, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(318, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(334, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 582, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 74, 127))
						Else

							' offse turns the parent's and the body's Dist into a colour bucket
							' for the (152, 566) cell: (parent Dist + own Dist) / 10, rounded half
							' to even, then -5 with an atmosphere and +3 with an ocean. Example:
							' Dists 40 and 80 give 12, an atmosphere makes it 7, and an ocean as
							' well makes it 10, the (76, 255, 0) bucket. Comets start from 200
							' instead.
							Dim offse As Integer = CInt((CB_SunSS(CB_SunSS(PCInfo.Body).parint).Dist + CB_SunSS(PCInfo.Body).Dist) / 10)
							If PCInfo.BodyName = "Comet*" Then offse = 200
							If CB_SunSS(PCInfo.Body).atmosphere Then
								offse -= 5

							End If
							If CB_SunSS(PCInfo.Body).hasocean Then
								offse += 3
							End If
							' Buckets run from dark red at 0 to blues above 17. Anything over 69,
							' and any negative value (no case covers it), takes the Case Else
							' colour (0, 74, 127).
							Select Case offse
								Case 0 To 1
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(127, 0, 0))
								Case 2
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(177, 0, 0))
								Case 3
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 0, 0))
								Case 4
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 63, 0))
								Case 5 To 6
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 127, 0))
								Case 7
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 193, 0))
								Case 8 To 9
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(183, 231, 0))
								Case 10 To 11
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(76, 255, 0))
								Case 12
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(30, 255, 86))
								Case 13 To 14
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 255, 165))
								Case 15 To 17
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 255, 232))
								Case 18 To 30
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 212, 255))
								Case 31 To 45
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 148, 255))
								Case 46 To 69
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 103, 178))
								Case Else
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 74, 127))
							End Select
						End If

					' Same status-cell logic for the CB_StarModule array, except that the landable
					' cell does not check for comets and comets get no fixed offset of 200.
					Case Else

						If CB_StarModule(PCInfo.Body).atmosphere = True Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(318, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(350, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(318, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(350, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If CB_StarModule(PCInfo.Body).hasocean = True Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(318, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(318, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If CB_StarModule(PCInfo.Body).landable = True And PCInfo.Body > 0 Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(334, 425, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(334, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If CB_StarModule(PCInfo.Body).Life > 0 Then
							' Besides drawing, this sets the body's Qst flag whenever Life is
							' above 0. The Qst check a few lines down therefore already sees it in
							' this frame, and the flag stays set afterwards.
							CB_StarModule(PCInfo.Body).Qst = True
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(334, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If CB_StarModule(PCInfo.Body).Life > 3 Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(350, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						Dim special As Boolean = False
						Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 582, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						If CB_StarModule(PCInfo.Body).Qst Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 582, 15, 15), New Rectangle(382, 441, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If PCInfo.BodyName = "Comet*" Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 566, 15, 15), New Rectangle(429, 432, 15, 15), Microsoft.Xna.Framework.Color.White)
						Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 566, 15, 15), New Rectangle(414, 432, 15, 15), Microsoft.Xna.Framework.Color.White)
						End If
						If PCInfo.BodyName = "None" Then
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 566, 15, 15), New Rectangle(318, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 566, 15, 15), New Rectangle(350, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(104, 582, 15, 15), New Rectangle(318, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 566, 15, 15), New Rectangle(334, 457, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(120, 582, 15, 15), New Rectangle(334, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(136, 582, 15, 15), New Rectangle(350, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 582, 15, 15), New Rectangle(366, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(168, 582, 15, 15), New Rectangle(382, 473, 15, 15), Microsoft.Xna.Framework.Color.White)
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 74, 127))
						Else

							' Same offset formula as in the Sun branch; parint indexes
							' CB_StarModule to fetch the parent body's Dist.
							Dim offse As Integer = CInt((CB_StarModule(CB_StarModule(PCInfo.Body).parint).Dist + CB_StarModule(PCInfo.Body).Dist) / 10)
							If CB_StarModule(PCInfo.Body).atmosphere Then
								offse -= 5

							End If
							If CB_StarModule(PCInfo.Body).hasocean Then
								offse += 3
							End If
							Select Case offse
								Case 0 To 1
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(127, 0, 0))
								Case 2
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(177, 0, 0))
								Case 3
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 0, 0))
								Case 4
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 63, 0))
								Case 5 To 6
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 127, 0))
								Case 7
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(255, 193, 0))
								Case 8 To 9
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(183, 231, 0))
								Case 10 To 11
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(76, 255, 0))
								Case 12
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(30, 255, 86))
								Case 13 To 14
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 255, 165))
								Case 15 To 17
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 255, 232))
								Case 18 To 30
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 212, 255))
								Case 31 To 45
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 148, 255))
								Case 46 To 69
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 103, 178))
								Case Else
									Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(152, 566, 15, 15), New Rectangle(366, 425, 15, 15), New Microsoft.Xna.Framework.Color(0, 74, 127))
							End Select
						End If
				End Select
			End If

			' Ship stats panel for every format above 3 except 8, including 86 and 100.
			If GUI.Format > 3 And GUI.Format <> 8 Then

				' Bar widths are value / max scaled to the bar length: HP 50 of 200 gives 0.25 *
				' 137 = 34.25, drawn 34 pixels wide. A 1x5 source cell is stretched to fill the
				' bar and tinted.
				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(941, 617, CInt((PlayerSettings.HP / PlayerSettings.HPmax) * 137), 10), New Rectangle(183, 1, 1, 5), New Microsoft.Xna.Framework.Color(0, 216, 25))
				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(925, 615, 26, 14), New Rectangle(170, 0, 13, 7), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.HP.ToString("0.00") + "/" + PlayerSettings.HPmax.ToString("0.00"), New Vector2(953, 615), Microsoft.Xna.Framework.Color.White)

				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(941, 632, CInt((PlayerSettings.ShipFuel / PlayerSettings.ShipFuelmax) * 137), 10), New Rectangle(183, 1, 1, 5), New Microsoft.Xna.Framework.Color(158, 101, 63))
				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(925, 630, 46, 14), New Rectangle(167, 16, 23, 7), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.ShipFuel.ToString("0") + "un/" + PlayerSettings.ShipFuelmax.ToString("0") + "un", New Vector2(973, 630), Microsoft.Xna.Framework.Color.White)
				' While GUI.moneyschange is above 0, a lime strip at 40% opacity sits behind the
				' money text. It is drawn before the text so the text stays on top.
				If GUI.moneyschange > 0 Then
					Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(938, 645, 141, 14), Microsoft.Xna.Framework.Color.Lime * 0.4)
				End If

				Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.Moneys.ToString("0.00"), New Vector2(939, 645), Microsoft.Xna.Framework.Color.White)
				' EngineType 0 is the default engine. Other values index Upgrades one lower, so
				' EngineType 3 shows the name of Upgrades(2).
				If PlayerSettings.EngineType = 0 Then
					Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Engine: " + "Liquid Fuel (Default)", New Vector2(925, 658), Microsoft.Xna.Framework.Color.White)
				Else
					Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Engine: " + Upgrades(PlayerSettings.EngineType - 1).Name, New Vector2(925, 658), Microsoft.Xna.Framework.Color.White)
				End If

				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Missiles: " + CStr(PlayerSettings.Missile), New Vector2(925, 670), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Comsumption Rate: " + PlayerSettings.consumption.ToString("0.00") + " Un/Up", New Vector2(925, 680), Microsoft.Xna.Framework.Color.White)

				' Draws one 16x15 icon per probe, 17 pixels apart starting at x 1085; zero or
				' fewer probes draws none.
				For i As Integer = 0 To PlayerSettings.probes - 1 Step 1
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1085 + i * 17, 567, 16, 15), New Rectangle(129, 268, 16, 15), Microsoft.Xna.Framework.Color.White)
				Next
				' This fuel bar scales to 175 pixels against fuelmax, separate from the 137-pixel
				' ShipFuel bar above.
				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1101, 586, CInt((PlayerSettings.fuel / PlayerSettings.fuelmax) * 175), 10), New Rectangle(183, 1, 1, 5), New Microsoft.Xna.Framework.Color(158, 101, 63))
				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1085, 584, 46, 14), New Rectangle(167, 16, 23, 7), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, PlayerSettings.fuel.ToString("0") + "un/" + PlayerSettings.fuelmax.ToString("0") + "un", New Vector2(1133, 584), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Thrust Power: " + PlayerSettings.Thrust.ToString("0.0") + "kN", New Vector2(1085, 598), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Water Tolerance: " + "None", New Vector2(1085, 610), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Landing Gear Tolerance: " + PlayerSettings.maxsped.ToString("0.0") + " mps", New Vector2(1085, 620), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Fuel Consumption: " + PlayerSettings.consumption.ToString("0.00") + "Un/Up", New Vector2(1085, 630), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Parachute Drag: " + PlayerSettings.Parachutu.ToString("0.0") + "mps", New Vector2(1085, 640), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Raft Upgrade: " + CStr(PlayerSettings.HasFloatie), New Vector2(1085, 665), Microsoft.Xna.Framework.Color.White)
				' The battery line shows emax + 20 as its maximum, while the format 7 energy gauge
				' measures against emax itself.
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Battery: " + PlayerSettings.energy.ToString("0") + "Ah/" + (PlayerSettings.emax + 20).ToString("0") + "Ah", New Vector2(1085, 675), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Solar Efficiency: " + PlayerSettings.Chargerate.ToString("0.0") + "Ah", New Vector2(1085, 685), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Power usage: " + PlayerSettings.UsageRate.ToString("0.00") + "Ah", New Vector2(1085, 695), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Ore Chances: " + PlayerSettings.MiningMult.ToString("0.0") + "%", New Vector2(1085, 705), Microsoft.Xna.Framework.Color.White)


				' The ore tab sits at x 907 when the panel is closed. When the panel is open, the
				' tab moves to x 619 and the 290x120 panel is drawn to its right.
				If showores = False Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(907, 601, 14, 117), New Rectangle(565, 903, 14, 117), Microsoft.Xna.Framework.Color.White)
				If showores = True Then
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(619, 601, 14, 117), New Rectangle(565, 903, 14, 117), Microsoft.Xna.Framework.Color.White)
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(633, 600, 290, 120), New Rectangle(0, 951, 290, 120), Microsoft.Xna.Framework.Color.White)
				End If
				' The grid's numbers depend on Format: formats 4, 5 and 100 show
				' PlayerSettings.Ores(i), format 6 shows PlayerSettings.Ores(i + 100), and the
				' remaining formats below 20 show Rover.Ores(i). Cells fill columns of eight, with
				' column i \ 8 and row i Mod 8. For example, i = 10 is column 1, row 2, with its
				' highlight at (732, 630) and its number at (798, 628).
				If GUI.Format < 6 And showores = True Then
					Dim i As Integer
					' OreNames.length sets the number of cells. GUI.Changing, OresINDEX and
					' whichever ore array is read need at least that many entries.
					For i = 0 To OreNames.length - 1 Step 1
						' GUI.Changing from 1 to 9 fades the highlight to Changing / 10 opacity,
						' so 4 gives 0.4. From 10 up it is fully opaque. Zero or negative draws
						' no highlight.
						If GUI.Changing(i) > 0 And GUI.Changing(i) < 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour * CSng(GUI.Changing(i) / 10))
						ElseIf GUI.Changing(i) >= 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour)
						End If
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + PlayerSettings.Ores(i).ToString("0000"), New Vector2(CSng(702 + (96 * Math.Floor(i / 8))), CSng(600 + (14 * (i Mod 8)))), Microsoft.Xna.Framework.Color.White)
					Next
				ElseIf GUI.Format = 6 And showores = True Then
					Dim i As Integer
					For i = 0 To OreNames.length - 1 Step 1
						If GUI.Changing(i) > 0 And GUI.Changing(i) < 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour * CSng(GUI.Changing(i) / 10))
						ElseIf GUI.Changing(i) >= 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour)
						End If

						Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + PlayerSettings.Ores(i + 100).ToString("0000"), New Vector2(CSng(702 + (96 * Math.Floor(i / 8))), CSng(600 + (14 * (i Mod 8)))), Microsoft.Xna.Framework.Color.White)

					Next
				ElseIf GUI.Format = 100 And showores = True Then
					Dim i As Integer
					For i = 0 To OreNames.length - 1 Step 1
						If GUI.Changing(i) > 0 And GUI.Changing(i) < 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour * CSng(GUI.Changing(i) / 10))
						ElseIf GUI.Changing(i) >= 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour)
						End If
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + PlayerSettings.Ores(i).ToString("0000"), New Vector2(CSng(702 + (96 * Math.Floor(i / 8))), CSng(600 + (14 * (i Mod 8)))), Microsoft.Xna.Framework.Color.White)
					Next
				ElseIf GUI.Format < 20 And showores = True Then
					Dim i As Integer
					For i = 0 To OreNames.length - 1 Step 1
						If GUI.Changing(i) > 0 And GUI.Changing(i) < 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour * CSng(GUI.Changing(i) / 10))
						ElseIf GUI.Changing(i) >= 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour)
						End If
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + Rover.Ores(i).ToString("0000"), New Vector2(CSng(702 + (96 * Math.Floor(i / 8))), CSng(600 + (14 * (i Mod 8)))), Microsoft.Xna.Framework.Color.White)
					Next
				Else
					If showores = False Then
						' oresnew is recomputed every frame as 0 or 1, and the scan stops at the
						' first ore with a Changing value above 0.
						oresnew = 0
						Dim i2 As Integer
						For i2 = 0 To OreNames.length - 1 Step 1
							If GUI.Changing(i2) > 0 Then
								oresnew = 1
								Exit For
							End If
						Next
						If oresnew = 1 And Aminate > 50 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(907, 601, 14, 117), New Rectangle(680, 903, 14, 117), Microsoft.Xna.Framework.Color.White)
					End If
				End If

			End If
			' Quest summary: Items takes priority over QSTS, and only the first entry of either
			' list is shown. When both are empty, a fixed message appears, plus an upgrade hint
			' unless StoryProg is 8.
			If Quest_Menu.Items.Count = 0 And Quest_Menu.QSTS.Count = 0 Then
				Globals.SpriteBatch.DrawString(Fonts.Arial_14, "No Quests Available at this time!", New Vector2(2, 453), Microsoft.Xna.Framework.Color.Black)
				If Not PlayerSettings.StoryProg = 8 Then Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Try upgrading your ship!", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
			Else
				If Quest_Menu.Items.Count > 0 Then
					Dim txt As String = Quest_Menu.Items(0).Name
					' Names are cut to their first 35 characters, so a 40-character name loses its
					' last 5.
					If txt.Length > 35 Then txt = txt.Substring(0, 35)
					Globals.SpriteBatch.DrawString(Fonts.Arial_14, txt, New Vector2(2, 453), Microsoft.Xna.Framework.Color.Black)

					' Objectives 0 to 6 map to type labels; any other value draws no type line.
					Select Case Quest_Menu.Items(0).Objective
						Case 0
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: SOS", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)

						Case 1
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: City Visit", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 2
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Tutorial", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 3
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Hitch Hiker", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 4
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Lost Item", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 5
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Destination", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 6
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Landing", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
					End Select
					Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " + Quest_Menu.Items(0).Destination, New Vector2(2, 473), Microsoft.Xna.Framework.Color.Gray)
					' RewardType 0 shows Reward as dollars, 1 shows the amount and RewardNam, 2
					' shows a ship skin name, and 3 to 6 show the name alone. Any other value
					' draws no reward line.
					Select Case Quest_Menu.Items(0).RewardType
						Case 0
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: $" + CStr(Quest_Menu.Items(0).Reward), New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
						Case 1
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " + CStr(Quest_Menu.Items(0).Reward) + " " + Quest_Menu.Items(0).RewardNam, New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
						Case 2
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: Ship Skin: " + Quest_Menu.Items(0).RewardNam, New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
						Case 3 To 6
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " + Quest_Menu.Items(0).RewardNam, New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
					End Select

				ElseIf Quest_Menu.QSTS.Count > 0 Then
					Dim txt As String = Quest_Menu.QSTS(0).Name
					If txt.Length > 35 Then txt = txt.Substring(0, 35)
					Globals.SpriteBatch.DrawString(Fonts.Arial_14, txt, New Vector2(2, 453), Microsoft.Xna.Framework.Color.Black)
					Select Case Quest_Menu.QSTS(0).Type
						Case 0
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: SOS", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)

						Case 1
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: City Visit", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 2
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Tutorial", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 3
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Hitch Hiker", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 4
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Lost Item", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 5
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Destination", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
						Case 6
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Quest Type: Landing", New Vector2(2, 463), Microsoft.Xna.Framework.Color.Gray)
					End Select
					' Destination text: type 0 shows SOS. A destination in another galaxy
					' (Destination.X differs from PCInfo.Galaxy) shows that galaxy's name, using
					' CInt of Destination.X as the index into Galaxies.GA. A destination in the
					' current galaxy shows Dest.Z and Dest.Y as coordinates.
					If Quest_Menu.QSTS(0).Type = 0 Then
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: SOS", New Vector2(2, 473), Microsoft.Xna.Framework.Color.Gray)
					ElseIf Not PCInfo.Galaxy = Quest_Menu.QSTS(0).Destination.X Then
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " + Galaxies.GA(CInt(Quest_Menu.QSTS(0).Destination.X)).Name + " Galaxy", New Vector2(2, 473), Microsoft.Xna.Framework.Color.Gray)
					Else
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Destination: " + Quest_Menu.QSTS(0).Dest.Z.ToString + "," + Quest_Menu.QSTS(0).Dest.Y.ToString, New Vector2(2, 473), Microsoft.Xna.Framework.Color.Gray)
					End If
					' Same reward layout as for Items, using the RewardAmt and RewardName fields.
					Select Case Quest_Menu.QSTS(0).RewardType
						Case 0
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: $" + CStr(Quest_Menu.QSTS(0).RewardAmt), New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
						Case 1
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " + CStr(Quest_Menu.QSTS(0).RewardAmt) + " " + Quest_Menu.QSTS(0).RewardName, New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
						Case 2
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: Ship Skin: " + Quest_Menu.QSTS(0).RewardName, New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
						Case 3 To 6
							Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Reward: " + Quest_Menu.QSTS(0).RewardName, New Vector2(2, 483), Microsoft.Xna.Framework.Color.Olive)
					End Select

				End If

			End If

			' While completequest is above 0, each entry in GUI.sparks is drawn as a 13x13 sprite
			' at its position. Then comes a 316x40 banner centred on x 640 (spanning 482 to 798),
			' and a yellow prompt centred on (640, 530) by subtracting half of its measured size.
			If Quest_Menu.completequest > 0 Then

				Dim i As Integer
				For i = 0 To GUI.sparks.Length - 1
					Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(CInt(GUI.sparks(i).Pos.X), CInt(GUI.sparks(i).Pos.Y), 13, 13), New Rectangle(933, 262, 13, 13), Microsoft.Xna.Framework.Color.White)
				Next
				Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(640 - 158, 340, 316, 40), New Rectangle(867, 276, 79, 10), Microsoft.Xna.Framework.Color.White)
				Globals.SpriteBatch.DrawString(Fonts.OCRAEXT, "Press Q to check Quest Menu!", New Vector2(640 - (Fonts.OCRAEXT.MeasureString("Press Q to check Quest Menu!").X / 2), (360 + 170) - (Fonts.OCRAEXT.MeasureString("Press Q to check Quest Menu!").Y / 2)), Microsoft.Xna.Framework.Color.Yellow)

			End If
			' Each floating item label with amt above 0 gets an 80%-black backdrop 4 pixels wider
			' than its measured text, and the text is inset 2 pixels, leaving 2 pixels of padding
			' on each side.
			For i As Integer = 0 To GUI.Itemsz.Length - 1


				If GUI.Itemsz(i).amt > 0 Then
					Dim txtsize As Single = Fonts.Arial_8.MeasureString(GUI.Itemsz(i).name).X
					Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(GUI.Itemsz(i).pos.X), CInt(GUI.Itemsz(i).pos.Y), CInt(txtsize + 4), 13), Microsoft.Xna.Framework.Color.Black * 0.8)
					Globals.SpriteBatch.DrawString(Fonts.Arial_8, GUI.Itemsz(i).name, New Vector2(GUI.Itemsz(i).pos.X + 2.0F, GUI.Itemsz(i).pos.Y), Microsoft.Xna.Framework.Color.White)
				End If

			Next

			' Format 86 draws its ore grid here, after the quest and item layers, with the same
			' layout as the main grid and PlayerSettings.Ores values. Its tab and panel background
			' were already drawn in the stats block, since 86 is above 3.
			If GUI.Format = 86 Then

				If showores = True Then
					Dim i As Integer
					For i = 0 To OreNames.length - 1 Step 1
						If GUI.Changing(i) > 0 And GUI.Changing(i) < 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour * CSng(GUI.Changing(i) / 10))
						ElseIf GUI.Changing(i) >= 10 Then
							Globals.SpriteBatch.Draw(Textures.Null, New Rectangle(CInt(636 + (96 * Math.Floor(i / 8))), CInt(602 + (14 * (i Mod 8))), 93, 12), OresINDEX(i).Colour)
						End If
						Globals.SpriteBatch.DrawString(Fonts.Arial_8, ":" + PlayerSettings.Ores(i).ToString("0000"), New Vector2(CSng(702 + (96 * Math.Floor(i / 8))), CSng(600 + (14 * (i Mod 8)))), Microsoft.Xna.Framework.Color.White)
					Next
				Else
					If showores = False Then
						oresnew = 0
						Dim i2 As Integer
						For i2 = 0 To OreNames.length - 1 Step 1
							If GUI.Changing(i2) > 0 Then
								oresnew = 1
								Exit For
							End If
						Next
						If oresnew = 1 And Aminate > 50 Then Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(907, 601, 14, 117), New Rectangle(680, 903, 14, 117), Microsoft.Xna.Framework.Color.White)
					End If
				End If


			End If


			' The incoming-call icon animates through four source frames 19 pixels apart, chosen
			' by GUI.Aminate: 0 to 49, 50 to 99, 100 to 149, and anything else, including negative
			' values.
			If GUI.IncomingCall Then
				If PlayerSettings.Hints = True Then
					Select Case GUI.Aminate
						Case 0 To 49
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1231, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
						Case 50 To 99
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1250, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
						Case 100 To 149
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1269, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
						Case Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1288, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
					End Select
				Else
					' With hints off, the icon uses the same frame-by-Aminate mapping.
					Select Case GUI.Aminate
						Case 0 To 49
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1231, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
						Case 50 To 99
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1250, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
						Case 100 To 149
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1269, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
						Case Else
							Globals.SpriteBatch.Draw(Textures.SS, New Rectangle(1132, 464, 18, 18), New Rectangle(1288, 491, 18, 18), Microsoft.Xna.Framework.Color.White)
					End Select
				End If
			End If
			' 'Press L' is drawn whenever hints are on, whether or not a call is incoming.
			If PlayerSettings.Hints = True Then Globals.SpriteBatch.DrawString(Fonts.Arial_8, "Press L", New Vector2(1188, 500), Microsoft.Xna.Framework.Color.White)
		End If
		' Ends the batch opened at the top on every path, including when the GUI is hidden.
		Globals.SpriteBatch.End()
	End Sub
End Class
End Namespace

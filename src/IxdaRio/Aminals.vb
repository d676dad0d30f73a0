' Drives one ambient creature through an active and inactive cycle, and each call to AI advances
' it one step. While active, a Select on Type moves it by random jitter, by straight drift, by a
' walk that follows the MPS2 terrain chunks, or by a ship cruise in a band set by the ocean
' height. Going past the 1280-wide screen by a margin copies cd into cdcount and marks it
' inactive. Later calls count cdcount down, and at 1 the creature respawns just off one side of
' the screen, with a Type drawn from those the current body allows.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class Aminals
	'Type of Aminal
	'0 = Space-Dino
	'1 = Meteor
	'2 = Fish
	'3 = Slug
	'4 = Alien-Ship
	'5 = Sun-Spot
	'6 = Black Hole - Not yet
	Public Type As Integer
	Public pos As Vector2
	Public colour As Color = Color.White
	'Type Dependant mods
	Public AImod As Integer = 0

	'All aminals inactive or active?
	Public Inactive As Boolean = False

	'Misc
	'Movement Direction/forward speed
	Public vel As Vector2
	''' <summary>
	''' Cooldown length copied into cdcount when the creature goes inactive; respawn sets it to 50
	''' times the body's AminCD, so AminCD 3 gives 150 calls.
	''' </summary>
	Public cd As Integer
	''' <summary>
	''' Counts calls while inactive; the call that finds it at 1 respawns the creature and leaves it
	''' at 0 for the active branch.
	''' </summary>
	Public cdcount As Integer
	''' <summary>
	''' Walking direction for fish, slugs and ships: True adds to X (right) and False subtracts.
	''' </summary>
	Public trnar As Boolean = False
	''' <summary>
	''' Calls left until trnar flips; each flip reloads it with 50 to 250.
	''' </summary>
	Public trncd As Integer = 50
	'Determines if the aminal rests or not - Mainly Slugs
	Public dntmov As Boolean = False
	''' <summary>
	''' Calls left in the current pause; dntmov clears once this reaches 0.
	''' </summary>
	Public dntmovcd As Integer = 0
	''' <summary>
	''' Ship horizontal speed per call; respawn sets it to 10 to 40 divided by 20, which is 0.5 to
	''' 2.
	''' </summary>
	Public sped As Single = 0.5

	Sub AI()
		'If no cooldown remains
		'And if not inactive

		If cdcount <= 0 And Inactive = False Then

			' Every screen test uses pos.X plus half of Rover.xhi as the reference x, measured
			' against 0 to 1280.
			Select Case Type
				Case 0
					'Dino
					'Randomly chooses direction
					pos += New Vector2(RNG.Free(-1, 1), RNG.Free(-1, 1))

					' The exit checks require cdcount = 0, so a creature goes inactive only once
					' per trip; a shift of 1300 to 1330 puts it back near the opposite edge.
					If pos.X + Rover.xhi / 2 > 1280 + 40 And cdcount = 0 Then
						pos.X -= (RNG.Free(1300, 1330))
						cdcount = cd
						Inactive = True
					End If

					If pos.X + Rover.xhi / 2 < -40 And cdcount = 0 Then
						pos.X += (RNG.Free(1300, 1330))
						cdcount = cd
						Inactive = True
					End If

				Case 1
					'Dust
					'Simple, randomly tranlated across map
					Select Case AImod
						Case 0
							'Horizontal Translation
							pos.X += vel.X
							' Past 1320 it is pushed 2000 to 2500 to the left, and respawn sets X
							' again later.
							If pos.X + Rover.xhi / 2 > 1280 + 40 Then
								pos.X -= RNG.Free(2000, 2500)
								cdcount = cd
								Inactive = True
							End If
						Case 1
							pos += vel
							' Enforces a minimum horizontal speed: any vel.X strictly between -1
							' and 1 becomes 1, so -0.4 turns into +1 and slow dust always heads
							' right.
							If vel.X < 1 And vel.X > -1 Then
								vel.X = 1
							End If

							If pos.X + Rover.xhi / 2 > 1280 + 40 And cdcount = 0 Then
								pos.X -= (RNG.Free(1310, 1320))
								cdcount = cd
								Inactive = True
							End If

							If pos.X + Rover.xhi / 2 < -40 And cdcount = 0 Then
								pos.X += (RNG.Free(1290, 1310))
								cdcount = cd
								Inactive = True
							End If

							' This mode's vel.Y is never positive, so the dust leaves through the
							' top and is then parked at Y 800 below the screen.
							If pos.Y + Landing.Height < 0 And cdcount = 0 Then
								pos.Y = 720 + 80
								cdcount = cd
								Inactive = True
							End If
					End Select

				Case 2
					'Fish
					'Random pattern
					If pos.X + Rover.xhi / 2 > 1280 + 60 And cdcount = 0 Then
						cdcount = cd
						Inactive = True
					End If
					If pos.X + Rover.xhi / 2 < -60 And cdcount = 0 Then
						cdcount = cd
						Inactive = True
					End If

					'Moving/Not Moving dependant
					If RNG.Free(0, 1000) = 69 Then
						dntmov = True
						dntmovcd = RNG.Free(30, 100)
					End If

					' Moves 0.25 per call in the trnar direction, but only inside the -60 to 1340
					' band and only when not paused.
					If trnar = True And pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1280 + 60 And dntmov = False Then
						pos.X += 0.25
					ElseIf pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1280 + 60 And dntmov = False Then
						pos.X -= 0.25
					End If
					trncd -= 1
					If trncd <= 0 Then
						trncd = RNG.Free(50, 250)
						If trnar = True Then trnar = False Else trnar = True
					End If

					'Terrain Height/Efficiency Imp - Sloppy?
					If pos.X + Rover.xhi / 2 > 0 And pos.X + Rover.xhi / 2 < 1280 Then
						For j = 0 To MPS2.Chunks.Length - 1
							If MPS2.Chunks(j).Pos.X <= pos.X + Rover.xhi / 2 And MPS2.Chunks(j).Pos.X + MPS2.Chunks(j).Img.Width >= pos.X + Rover.xhi / 2 Then
								If pos.Y < MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 18 + 3 + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X) Then
									pos.Y += ((MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 21) + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X)) - pos.Y
								ElseIf pos.Y > MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 18 + 3 + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X) Then
									pos.Y -= (pos.Y - (MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 18 + 3 + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X)))
								End If
								Exit For
							End If
						Next
					End If

					' The pause countdown runs after movement, so dntmov clears on the call after
					' dntmovcd reaches 0.
					If dntmovcd > 0 Then
						dntmovcd -= 1
					ElseIf dntmovcd = 0 Then
						dntmov = False
					End If
				Case 3
					'Slug
					'Random pattern
					If pos.X + Rover.xhi / 2 > 1280 + 60 And cdcount = 0 Then
						cdcount = cd
						Inactive = True
					End If
					If pos.X + Rover.xhi / 2 < -60 And cdcount = 0 Then
						cdcount = cd
						Inactive = True
					End If

					'Moving/Not Moving dependant
					If RNG.Free(0, 100) > 98 And dntmov = False Then
						dntmov = True
						dntmovcd = RNG.Free(30, 100)
					End If

					If trnar = True And pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1280 + 60 And dntmov = False Then
						pos.X += 0.25
					ElseIf pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1280 + 60 And dntmov = False Then
						pos.X -= 0.25
					End If
					trncd -= 1
					If trncd <= 0 Then
						trncd = RNG.Free(50, 250)
						If trnar = True Then trnar = False Else trnar = True
					End If

					'Terrain Height/Efficiency Imp - Sloppy?
					If pos.X + Rover.xhi / 2 > 0 And pos.X + Rover.xhi / 2 < 1280 Then
						For j = 0 To MPS2.Chunks.Length - 1
							If MPS2.Chunks(j).Pos.X <= pos.X + Rover.xhi / 2 And MPS2.Chunks(j).Pos.X + MPS2.Chunks(j).Img.Width >= pos.X + Rover.xhi / 2 Then
								If pos.Y < MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 18 + 3 + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X) Then
									pos.Y += ((MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 21) + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X)) - pos.Y
								ElseIf pos.Y > MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 18 + 3 + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X) Then
									pos.Y -= (pos.Y - (MPS2.Chunks(j).Pos.Y + MPS2.Chunks(j).Offset + 18 + 3 + MPS2.Chunks(j).Terr(pos.X + Rover.xhi / 2 - MPS2.Chunks(j).Pos.X)))
								End If
								Exit For
							End If
						Next
					End If

					If dntmovcd > 0 Then
						dntmovcd -= 1
					ElseIf dntmovcd = 0 Then
						dntmov = False
					End If
				Case 4
					'Ships
					'Occasinoally changes direction upwards or downwards

					'Set Cooldown when offscreen
					If pos.X + Rover.xhi / 2 > 1280 + 60 And cdcount = 0 Then
						cdcount = cd
						Inactive = True
					End If
					If pos.X + Rover.xhi / 2 < -60 And cdcount = 0 Then
						cdcount = cd
						Inactive = True
					End If

					'Move in direction
					If trnar = True And pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1280 + 60 And dntmov = False Then
						pos.X += sped
					ElseIf pos.X + Rover.xhi / 2 > -60 And pos.X + Rover.xhi / 2 < 1280 + 60 And dntmov = False Then
						pos.X -= sped
					End If


					' Vertical drift: a high draw adds 1 to Y while Y is below abs(oceanH)+700;
					' otherwise a second, independent draw subtracts 1 while Y is above
					' abs(oceanH)+450.
					If RNG.Free(0, 300) > 280 And pos.Y < Math.Abs(MPS2.oceanH) + 700 Then
						pos.Y += 1
					ElseIf RNG.Free(0, 300) > 280 And pos.Y > Math.Abs(MPS2.oceanH) + 450 Then
						pos.Y -= 1
					End If

					'Change in direction
					trncd -= 1
					If trncd <= 0 Then
						trncd = RNG.Free(50, 250)
						If trnar = True Then trnar = False Else trnar = True
					End If
				' Types 5 and 6 have no behavior, so while active these creatures stay still.
				Case 5
				Case 6
			End Select
		ElseIf cdcount = 1 Then
			'If about to reactivate - set to active
			'Determine Type
			If PCInfo.StarName = "Sun" Then
				' Redraws Type until the body's Aminaltypes string has "1" at that index; the
				' string needs a "1" at some index the draw can reach, otherwise this loop never
				' ends.
				Do
					Type = RNG.Free(0, 4)
				Loop Until DataBase.CB_SunSS(PCInfo.Body).Aminaltypes.Substring(Type, 1) = "1"

				'Set Vars
				cd = 50 * DataBase.CB_SunSS(PCInfo.Body).AminCD
			Else
				Do
					Type = RNG.Free(0, 4)
				Loop Until DataBase.CB_StarModule(PCInfo.Body).Aminaltypes.Substring(Type, 1) = "1"
				'Set Vars
				cd = 50 * DataBase.CB_StarModule(PCInfo.Body).AminCD
			End If

			' A reference x of 640 or more places the creature 10 px left of the screen; anything
			' less places it 10 px past the right edge.
			Select Case Type
				Case 0
					'Dino Position
					If pos.X + Rover.xhi / 2 >= 1280 / 2 Then
						pos.X = -10 - Rover.xhi / 2
					Else
						pos.X = 1280 + 10 - Rover.xhi / 2
					End If
					pos.Y = RNG.Free(0, 720)
				Case 1
					'Dust Pos and Dir
					If pos.X + Rover.xhi / 2 >= 1280 / 2 Then
						pos.X = -10 - Rover.xhi / 2
					Else
						pos.X = 1280 + 10 - Rover.xhi / 2
					End If
					' AImod picks horizontal dust (0) or free dust (1); free dust gets a Y
					' velocity of zero or less, so it rises.
					AImod = RNG.Free(0, 1)
					' Horizontal dust only moves right, so it always enters from the left.
					If AImod = 0 Then pos.X = -10 - Rover.xhi / 2
					If AImod = 0 Then vel.X = RNG.Free(1, 50) / 10

					If AImod = 1 Then vel = New Vector2(RNG.Free(-50, 50) / 10, -RNG.Free(0, 50) / 10)

				Case 2, 3
					'Fish & Slug Pos and Dir
					If pos.X + Rover.xhi / 2 >= 1280 / 2 Then
						pos.X = -10 - Rover.xhi / 2
					Else
						pos.X = 1280 + 10 - Rover.xhi / 2
					End If
					' CBool turns the draw into a direction: 0 gives False (left) and any non-zero
					' value gives True (right).
					trnar = CBool(RNG.Free(0, 1))
					trncd = RNG.Free(10, 100)
				Case 4
					'Ship
					'Pos, Dir, Speed
					If pos.X + Rover.xhi / 2 >= 1280 / 2 Then
						pos.X = -10 - Rover.xhi / 2
					Else
						pos.X = 1280 + 10 - Rover.xhi / 2
					End If
					sped = RNG.Free(10, 40) / 20
					AImod = RNG.Free(0, 2)
					'Y pos
					pos.Y = RNG.Free(Math.Abs(MPS2.oceanH) + 450, Math.Abs(MPS2.oceanH) + 700)
			End Select
			'Set to active
			cdcount -= 1
			Inactive = False
		Else
			'If still inactive
			cdcount -= 1
		End If
	End Sub

End Class
End Namespace

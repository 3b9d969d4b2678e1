' Builds a plain-text table of planetary gear data for the assembly that owns this position,
' returned as an array of lines. It reads the assembly's planet mode, finds the needed gears by
' scanning the assembly's positions for particular Gear_Type roles, and casts each match to Spur.
' When a mode's gears are all present, it writes nine rows: mode name, column headers, DP, module,
' tooth count, pitch diameter, addendum, dedendum and gear ratio. Labels and values are aligned
' with PadRight into fixed-width columns. A mode with no branch below, or a missing gear, gives a
' single empty line.
Imports GearTrax.OrderedPropertyGrid


Partial Public Class AssyPosition

	''' <summary>
	''' Returns either one element holding an empty string or exactly nine rows (indices 0 to 8).
	''' Callers can rely on a non-empty array, and an empty first element means no table was built.
	''' </summary>
	Public Function GetPlanetAssemblyNoteText() As String()
		' Starts with one empty element so that every early Return below hands back the same
		' one-line empty result rather than Nothing.
		Dim stOutput(0 To 0) As String
		stOutput(0) = ""

		Dim obj As Object = objComponent

		' The label column is 18 characters wide, so gear columns start at offsets 18, 30, 42 and
		' 54 when each column is 12 wide.
		Dim iFieldWidth As Int16 = 18
		' Width of each gear column. Half of it (6) is also added to the label width on the DP and
		' module rows, to shift a shared value between two columns.
		Dim iFieldWidthHalf As Int16 = 12

		' Each Case handles one arrangement. Any PlanetMode value not listed here skips the Select
		' and returns the single empty line at the end.
		Select Case objAssemblyGearTeq.Mode_Planet
			Case Options.PlanetMode.None
				' With no planet mode there is nothing to tabulate.
				Return stOutput

   ' Normal Gear
			Case Options.PlanetMode.Figure_1 ' compound planet
				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				Dim objSun As Spur = Nothing
				' Walks every position in the owning assembly and keeps the component whose role
				' matches. If two positions share a role, the later one wins. CType raises
				' InvalidCastException if a matching component is not a Spur, while a Nothing
				' component stays Nothing and is caught by the check below.
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Revolving_Driver Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Fixed Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' Both gears are needed for the rows below. Without them, the caller gets the
				' one-line empty result. Or evaluates both tests, which is harmless because
				' neither has side effects.
				If objSun Is Nothing Or objPlanet Is Nothing Then Return stOutput
				' Grows the array to nine rows. Preserve keeps the empty first element, which the
				' next line overwrites anyway.
				ReDim Preserve stOutput(0 To 8)

				' Row 0 shows the enum member's name, e.g. "Figure_1". The label is padded before
				' it is passed to CadCase, so all column offsets assume CadCase returns the same
				' length it was given.
				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				' Header words are not passed through CadCase, so only the labels on the left go
				' through that call.
				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) & "PLANET"
				' Label width is 18 + 12 * 0.5 = 24.0. This is a Double that is implicitly
				' converted to the Integer PadRight expects, giving 24. One DP value then starts
				' at offset 24, midway between the SUN column (18) and the PLANET column (30), and
				' only the sun's value is printed.
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Modular.ToString
				' PadRight never truncates. A value whose text is longer than 12 characters pushes
				' the planet column to the right on this row only, so rows can misalign with large
				' or long-decimal numbers.
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString
				' The ratio comes from the assembly itself, not from either gear, and occupies the
				' first value column.
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString
			' Same two-gear layout as Figure_1, but the fixed ring gear replaces the sun and
			' appears in the first column.
			Case Options.PlanetMode.Figure_2

				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Revolving_Driver Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' The ring and planet are required here. A sun is not looked for at all in this
				' mode.
				If objRing Is Nothing Or objPlanet Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				' Column order is RING then PLANET, so the shared DP and module below are read
				' from the ring.
				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "RING".PadRight(iFieldWidthHalf) & "PLANET"
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objRing.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objRing.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objRing.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objRing.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objRing.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objRing.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Four-gear arrangement: fixed ring, two planets and a sun that follows.
			' Revolving_Follower fills objPlanet2 and Planet_Revolving_Follower fills objPlanet1.
			Case Options.PlanetMode.Figure_5 ' ring gear double reversion
				Dim objRing As Spur = Nothing
				Dim objPlanet2 As Spur = Nothing
				Dim objPlanet1 As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Revolving_Follower Then
						objPlanet2 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet1 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Follower Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' All four gears must be found. Any one missing returns the empty one-line result,
				' even if the others are present.
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				' Four header columns start at 18, 30, 42 and 54. "RING".ToString is just the
				' literal, so the last column is unpadded.
				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET 1".PadRight(iFieldWidthHalf) & "PLANET 2".PadRight(iFieldWidthHalf) & "RING".ToString
				' The sun's DP starts at 24 and is padded to 24 characters, so the second value
				' starts at 48. That is between the PLANET 2 column (42) and the RING column (54).
				' Planet 1 and the ring get no DP or module of their own on these two rows.
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Pitch_Diametral.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Modular.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Modular.ToString
				' One value per gear, each in its own 12-wide column, in the same SUN, PLANET 1,
				' PLANET 2, RING order as the header.
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				' Row 8 has the same form in every mode, so a change to its format has to be
				' repeated in each Case.
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Same layout as Figure_5, but the ring is matched as Ring_Gear_Follower and the sun
			' as Sun_Fixed.
			Case Options.PlanetMode.Figure_6 ' compound ring double reversion
				Dim objRing As Spur = Nothing
				Dim objPlanet2 As Spur = Nothing
				Dim objPlanet1 As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Follower Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Revolving_Follower Then
						objPlanet2 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet1 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Fixed Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' Guard as in Figure_5: the table is written only when the ring, the sun and both
				' planets were found.
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET 1".PadRight(iFieldWidthHalf) & "PLANET 2".PadRight(iFieldWidthHalf) & "RING".ToString
				' DP and module again show only the sun (offset 24) and planet 2 (offset 48).
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Pitch_Diametral.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Modular.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Same gear set and layout as Figure_5, except the sun is matched as Sun_Driver
			' instead of Sun_Follower.
			Case Options.PlanetMode.Figure_7 ' ring gear double reversion
				Dim objRing As Spur = Nothing
				Dim objPlanet2 As Spur = Nothing
				Dim objPlanet1 As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Revolving_Follower Then
						objPlanet2 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet1 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Driver Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET 1".PadRight(iFieldWidthHalf) & "PLANET 2".PadRight(iFieldWidthHalf) & "RING".ToString
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Pitch_Diametral.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Modular.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Four-gear mode with a driving ring and a fixed sun.
			Case Options.PlanetMode.Figure_8 ' ring gear double reversion
				Dim objRing As Spur = Nothing
				Dim objPlanet2 As Spur = Nothing
				Dim objPlanet1 As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					' Here the role-to-variable mapping is reversed from Figures 5 to 7.
					' Planet_Revolving_Follower fills objPlanet2 and Revolving_Follower fills
					' objPlanet1, so the PLANET 1 and PLANET 2 columns swap which gear roles they
					' show.
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Driver Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet2 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Revolving_Follower Then
						objPlanet1 = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Fixed Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET 1".PadRight(iFieldWidthHalf) & "PLANET 2".PadRight(iFieldWidthHalf) & "RING".ToString
				' Because of that mapping, the second DP value on this row is taken from the
				' Planet_Revolving_Follower gear.
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Pitch_Diametral.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objSun.Modular.ToString.PadRight(iFieldWidthHalf + iFieldWidthHalf) & objPlanet2.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet1.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet2.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Three-gear mode with a fixed sun, a following ring and a single planet matched as
			' Planet_Revolving_Follower.
			Case Options.PlanetMode.Figure_9 ' sun fixed, ring follower, planet follower
				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Follower Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Fixed Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' The sun, planet and ring must all be present before any row is written.
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET".PadRight(iFieldWidthHalf) & "RING".ToString
				' Unlike the two- and four-gear modes, the label is padded only to 18. The single
				' DP value therefore sits under the SUN column, and it is the only DP printed for
				' the three gears.
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth)) & objSun.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth)) & objSun.Modular.ToString
				' Columns start at 18 (sun), 30 (planet) and 42 (ring). Overlong values shift
				' later columns as on the other rows.
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Three-gear mode with a fixed ring, a driving sun and a planet matched as
			' Planet_Revolving_Follower. The layout is identical to Figure_9.
			Case Options.PlanetMode.Figure_10
				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Driver Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' Same three-gear guard as Figure_9.
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET".PadRight(iFieldWidthHalf) & "RING".ToString
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth)) & objSun.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth)) & objSun.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Three-gear mode with a driving ring and a fixed sun. The planet role and table
			' layout are the same as in Figure_9.
			Case Options.PlanetMode.Figure_11
				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Driver Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Planet_Revolving_Follower Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Fixed Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' All three gears are required, as in the other three-gear modes.
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET".PadRight(iFieldWidthHalf) & "RING".ToString
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth)) & objSun.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth)) & objSun.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Three-gear mode where the planet is matched as Revolving_Driver rather than
			' Planet_Revolving_Follower, with a fixed ring and a following sun.
			Case Options.PlanetMode.Figure_12
				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				Dim objSun As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Revolving_Driver Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Sun_Follower Then
						objSun = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' All three gears must be found before the table is written.
				If objRing Is Nothing Or objSun Is Nothing Or objPlanet Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "SUN".PadRight(iFieldWidthHalf) &
					"PLANET".PadRight(iFieldWidthHalf) & "RING".ToString
				' DP and module come from the sun alone, placed at offset 18 as in the other
				' three-gear modes.
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth)) & objSun.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth)) & objSun.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objSun.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objRing.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objSun.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objRing.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objSun.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString.PadRight(iFieldWidthHalf) & objRing.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objSun.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString.PadRight(iFieldWidthHalf) & objRing.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Matches the same roles as Figure_2, a driving planet and a fixed ring, and produces
			' the same two-column table.
			Case Options.PlanetMode.Figure_30
				Dim objRing As Spur = Nothing
				Dim objPlanet As Spur = Nothing
				For Each objAssyPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
					If objAssyPosition.Gear_Type = Spur.GearType.Revolving_Driver Then
						objPlanet = CType(objAssyPosition.objComponent, Spur)
					ElseIf objAssyPosition.Gear_Type = Spur.GearType.Ring_Gear_Fixed Then
						objRing = CType(objAssyPosition.objComponent, Spur)
					End If
				Next
				' Ring and planet are both required. Otherwise the single empty line is returned.
				If objRing Is Nothing Or objPlanet Is Nothing Then Return stOutput
				ReDim Preserve stOutput(0 To 8)

				stOutput(0) = CadCase("Planet Mode".PadRight(iFieldWidth)) & objAssemblyGearTeq.Mode_Planet.ToString

				stOutput(1) = CadCase("Gear".PadRight(iFieldWidth)) & "RING".PadRight(iFieldWidthHalf) & "PLANET"
				' The ring's DP is shown once at offset 24, between the RING and PLANET columns.
				stOutput(2) = CadCase("DP, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objRing.Pitch_Diametral.ToString
				stOutput(3) = CadCase("Module, Normal".PadRight(iFieldWidth + iFieldWidthHalf * 0.5)) & objRing.Modular.ToString
				stOutput(4) = CadCase("Number of Teeth".PadRight(iFieldWidth)) & objRing.Number_of_teeth.ToString.PadRight(iFieldWidthHalf) & objPlanet.Number_of_teeth.ToString
				stOutput(5) = CadCase("Pitch Diameter".PadRight(iFieldWidth)) & objRing.Diameter_Pitch.ToString.PadRight(iFieldWidthHalf) & objPlanet.Diameter_Pitch.ToString
				stOutput(6) = CadCase("Addendum".PadRight(iFieldWidth)) & objRing.Addendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Addendum.ToString
				stOutput(7) = CadCase("Dedendum".PadRight(iFieldWidth)) & objRing.Dedendum.ToString.PadRight(iFieldWidthHalf) & objPlanet.Dedendum.ToString
				stOutput(8) = CadCase("Gear Ratio".PadRight(iFieldWidth)) & objAssemblyGearTeq.Gear_Ratio.ToString

			' Both worm modes have empty branches. They fall through to the final Return and yield
			' the one-line empty result, the same as an unlisted mode.
			Case Options.PlanetMode.Worm_Drive
			Case Options.PlanetMode.Worm_Drive_Linked

		End Select

		' Reached either with the nine filled rows from a completed Case or with the untouched
		' single empty element.
		Return stOutput
	End Function

End Class

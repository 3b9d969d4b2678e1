Imports System.Math

Partial Module Formulas
	
	''' <summary>
	''' Looks up the tooth count listed for a metric module and a whole-number reference diameter.
	''' Only exact listed pairs match, and any other pair returns 0, so callers should treat 0 as
	''' "not listed". The result is Single because some rows hold half values such as 23.5. Counts
	''' come from the table, not from diameter ÷ module: 20 / 0.5 = 40, but the 0.5 row gives 38.
	''' </summary>
	Public Function dblDINTeethByRefDia(ByVal myModule As Double, ByVal intRefDia As Short) As Single
		' A VB local starts at 0. Every inner Case Else still sets 0 explicitly, so an unmatched
		' diameter cannot leave another value in place.
		Dim singleResult As Single
		
		' Rounding to two decimals lets near values such as 1.249 or 1.254 match the 1.25 case. A
		' module that rounds to an unlisted value, like 1.26, falls to the outer Case Else.
		' Math.Round with a digit count uses round-half-to-even by default.
		Select Case  System.Math.Round(myModule, 2)
			' Module 0.5 lists every whole diameter from 6 to 40 and nothing beyond. A new module
			' row needs its own Case here and its own inner Case Else, or it returns 0.
			Case 0.5
				' The inner Select compares the Short diameter against whole-number literals, and
				' VB runs only the first Case that matches. Each listed diameter must therefore
				' appear once per block, because a repeated diameter further down would never be
				' reached. Trace: a call with module 0.499 and diameter 20 rounds to 0.5, enters
				' this block and returns 38.
				Select Case intRefDia
						
					' In this block every count equals 2 × diameter − 2, so 6 gives 2 × 6 − 2 = 10
					' and 40 gives 2 × 40 − 2 = 78. Nothing in the code computes or enforces that
					' pattern. It holds only because each row is written out by hand, so an edited
					' row can break it without any error.
					Case 6
						singleResult = 10
					Case 7
						singleResult = 12
					Case 8
						singleResult = 14
					Case 9
						singleResult = 16
					Case 10
						singleResult = 18
					Case 11
						singleResult = 20
					Case 12
						singleResult = 22
					Case 13
						singleResult = 24
					Case 14
						singleResult = 26
					Case 15
						singleResult = 28
					Case 16
						singleResult = 30
					Case 17
						singleResult = 32
					Case 18
						singleResult = 34
					Case 19
						singleResult = 36
					Case 20
						singleResult = 38
					Case 21
						' Trace: diameter 21 gives 40 here, while the plain quotient 21 / 0.5
						' would be 42. The gap of 2 between quotient and table value stays the
						' same across this whole block.
						singleResult = 40
					Case 22
						singleResult = 42
					Case 23
						singleResult = 44
					Case 24
						singleResult = 46
					Case 25
						singleResult = 48
					Case 26
						singleResult = 50
					Case 27
						singleResult = 52
					Case 28
						singleResult = 54
					Case 29
						singleResult = 56
					Case 30
						singleResult = 58
					Case 31
						singleResult = 60
					Case 32
						singleResult = 62
					Case 33
						singleResult = 64
					Case 34
						singleResult = 66
					Case 35
						singleResult = 68
					Case 36
						singleResult = 70
					Case 37
						singleResult = 72
					Case 38
						singleResult = 74
					Case 39
						singleResult = 76
					Case 40
						singleResult = 78
					' Diameters outside 6–40 for module 0.5, including 0 and negative Short
					' values, end here.
					Case Else
						singleResult = 0
				End Select
				
			' From 6 to 40 every whole diameter is listed. Above 40 only 42, 45, 47 and 48 are
			' listed, so a diameter such as 41 or 46 returns 0 rather than an interpolated count.
			Case 0.6
				
				
				' The counts for module 0.6 do not grow by a fixed step. From 6 to 9 they read 8,
				' 10, 12, 13, and 10 then gives 15, so a step can be 1 or 2. A missing count
				' cannot be worked out from its neighbours. Diameter 20 reads 32 directly, where
				' 20 / 0.6 ≈ 33.3.
				Select Case intRefDia
					Case 6
						singleResult = 8
					Case 7
						singleResult = 10
					Case 8
						singleResult = 12
					Case 9
						singleResult = 13
					Case 10
						singleResult = 15
					Case 11
						singleResult = 17
					Case 12
						singleResult = 18
					Case 13
						singleResult = 20
					Case 14
						singleResult = 22
					Case 15
						singleResult = 23
					Case 16
						singleResult = 25
					Case 17
						singleResult = 27
					Case 18
						singleResult = 28
					Case 19
						singleResult = 30
					Case 20
						singleResult = 32
					Case 21
						singleResult = 34
					Case 22
						singleResult = 35
					Case 23
						singleResult = 37
					Case 24
						singleResult = 38
					Case 25
						singleResult = 40
					Case 26
						singleResult = 42
					Case 27
						singleResult = 44
					Case 28
						singleResult = 45
					Case 29
						singleResult = 47
					Case 30
						singleResult = 48
					Case 31
						singleResult = 50
					Case 32
						singleResult = 52
					Case 33
						singleResult = 54
					Case 34
						singleResult = 55
					Case 35
						singleResult = 57
					Case 36
						singleResult = 58
					Case 37
						singleResult = 60
					Case 38
						singleResult = 62
					Case 39
						singleResult = 64
					Case 40
						singleResult = 64
					' Trace: diameter 45 matches here and returns 74, while 45 / 0.6 = 75.
					' Diameter 44, which sits between the listed 42 and 45, falls to the Case Else
					' below and returns 0.
					Case 42
						singleResult = 68
					Case 45
						singleResult = 74
					Case 47
						singleResult = 76
					Case 48
						singleResult = 78
					' Any diameter not among the listed cases for module 0.6 returns 0.
					Case Else
						singleResult = 0
				End Select
				
			' Listed from 6 to 40 in steps of 1, then selected diameters up to 55.
			Case 0.75
				' For module 0.75 the counts climb in a repeating pattern of steps +2, +1, +1: 6,
				' 8, 9, 10, then 12, 13, 14, then 16. Trace: diameter 20 returns 25, while 20 /
				' 0.75 ≈ 26.7.
				Select Case intRefDia
					Case 6
						singleResult = 6
					Case 7
						singleResult = 8
					Case 8
						singleResult = 9
					Case 9
						singleResult = 10
					Case 10
						singleResult = 12
					Case 11
						singleResult = 13
					Case 12
						singleResult = 14
					Case 13
						singleResult = 16
					Case 14
						singleResult = 17
					Case 15
						singleResult = 18
					Case 16
						singleResult = 20
					Case 17
						singleResult = 21
					Case 18
						singleResult = 22
					Case 19
						singleResult = 24
					Case 20
						singleResult = 25
					Case 21
						singleResult = 26
					Case 22
						singleResult = 28
					Case 23
						singleResult = 29
					Case 24
						singleResult = 30
					Case 25
						singleResult = 32
					Case 26
						singleResult = 33
					Case 27
						singleResult = 34
					Case 28
						singleResult = 36
					Case 29
						singleResult = 37
					Case 30
						singleResult = 38
					Case 31
						singleResult = 40
					Case 32
						singleResult = 41
					Case 33
						singleResult = 42
					Case 34
						singleResult = 44
					Case 35
						singleResult = 45
					Case 36
						singleResult = 46
					Case 37
						singleResult = 48
					Case 38
						singleResult = 49
					Case 39
						singleResult = 50
					Case 40
						singleResult = 52
					' Past 40 this row lists only 42, 45, 47, 48, 50, 52 and 55. A caller passing
					' 41, 43 or 44 gets 0, and so does 58 or 60, which the 0.8 row does list.
					Case 42
						singleResult = 54
					Case 45
						singleResult = 58
					Case 47
						singleResult = 60
					Case 48
						singleResult = 62
					Case 50
						singleResult = 64
					Case 52
						singleResult = 68
					Case 55
						singleResult = 72
					Case Else
						' Module 0.75 with diameter 41, 60 or 5 ends here. The result is 0, the
						' same value every other block uses for an unlisted diameter.
						singleResult = 0
				End Select
				
				
			' Listed from 6 to 40 in steps of 1, then selected diameters up to 60.
			Case 0.8
				' For module 0.8 the count equals the diameter at 6, 7 and 8. From 9 on it falls
				' behind, so 9 gives 10 and 40 gives 48, while 40 / 0.8 = 50.
				Select Case intRefDia
					Case 6
						singleResult = 6
					Case 7
						singleResult = 7
					Case 8
						singleResult = 8
					Case 9
						singleResult = 10
					Case 10
						singleResult = 11
					Case 11
						singleResult = 12
					Case 12
						singleResult = 13
					Case 13
						singleResult = 15
					Case 14
						singleResult = 16
					Case 15
						singleResult = 17
					Case 16
						singleResult = 18
					Case 17
						singleResult = 20
					Case 18
						singleResult = 21
					Case 19
						singleResult = 22
					Case 20
						' This row holds a half value, which is why the result type is Single and
						' not an integer type. Callers that round or truncate will change it.
						singleResult = 23.5
					Case 21
						singleResult = 25
					Case 22
						singleResult = 26
					Case 23
						singleResult = 27
					Case 24
						singleResult = 28
					Case 25
						singleResult = 30
					Case 26
						singleResult = 31
					Case 27
						singleResult = 32
					Case 28
						singleResult = 34
					Case 29
						singleResult = 35
					Case 30
						singleResult = 36
					Case 31
						singleResult = 37
					Case 32
						singleResult = 38
					Case 33
						singleResult = 40
					Case 34
						singleResult = 41
					Case 35
						singleResult = 42
					Case 36
						singleResult = 44
					Case 37
						singleResult = 45
					Case 38
						singleResult = 46
					Case 39
						singleResult = 47
					Case 40
						singleResult = 48
					' The steps above 40 are uneven, and so are the count jumps. From 50 to 52 the
					' count rises by 4 (60 to 64), but from 52 to 55 it rises by only 2 (64 to
					' 66). Callers must not interpolate between listed rows.
					Case 42
						singleResult = 51
					Case 45
						singleResult = 55
					Case 47
						singleResult = 57
					Case 48
						singleResult = 58
					Case 50
						singleResult = 60
					Case 52
						singleResult = 64
					Case 55
						singleResult = 66
					Case 58
						singleResult = 70
					Case 60
						singleResult = 74
					Case Else
						' A Short diameter such as 100 is valid input here but matches no case, so
						' it returns 0. The same happens with 0 or any negative value.
						singleResult = 0
				End Select
			' The rounded Double matches the literal 1 exactly. This row starts at diameter 8, so
			' diameters 6 and 7, which other small modules list, return 0 here.
			Case 1
				
				' From 8 to 22 the count for module 1 is diameter − 2, so 8 gives 6 and 22 gives
				' 20. From 23 on, the counts come in equal pairs: 23 and 24 both give 22, 25 and
				' 26 give 24, and so on up to 39 and 40, which give 38. One count can therefore
				' belong to two diameters.
				Select Case intRefDia
					Case 8
						singleResult = 6
					Case 9
						singleResult = 7
					Case 10
						singleResult = 8
					Case 11
						singleResult = 9
					Case 12
						singleResult = 10
					Case 13
						singleResult = 11
					Case 14
						singleResult = 12
					Case 15
						singleResult = 13
					Case 16
						singleResult = 14
					Case 17
						singleResult = 15
					Case 18
						singleResult = 16
					Case 19
						singleResult = 17
					Case 20
						singleResult = 18
					Case 21
						singleResult = 19
					Case 22
						singleResult = 20
					Case 23
						singleResult = 22
					Case 24
						singleResult = 22
					Case 25
						singleResult = 24
					Case 26
						singleResult = 24
					Case 27
						singleResult = 26
					Case 28
						singleResult = 26
					Case 29
						singleResult = 28
					Case 30
						singleResult = 28
					Case 31
						singleResult = 30
					Case 32
						singleResult = 30
					Case 33
						singleResult = 32
					Case 34
						singleResult = 32
					Case 35
						singleResult = 34
					Case 36
						singleResult = 34
					Case 37
						singleResult = 36
					Case 38
						singleResult = 36
					Case 39
						singleResult = 38
					Case 40
						singleResult = 38
					' The pairing carries on past 40 in places: 47 and 48 both return 46. Trace:
					' diameter 60 returns 58, which is 2 below 60 / 1.
					Case 42
						singleResult = 40
					Case 45
						singleResult = 44
					Case 47
						singleResult = 46
					Case 48
						singleResult = 46
					Case 50
						singleResult = 48
					Case 52
						singleResult = 50
					Case 55
						singleResult = 54
					Case 58
						singleResult = 56
					Case 60
						singleResult = 58
					Case Else
						singleResult = 0
				End Select
				
				
				
				
			' The first listed diameter rises with the module. For 1.25 it is 10, and selected
			' diameters continue up to 80.
			Case 1.25
				' For module 1.25 one count repeats in every 5 mm run, so the count rises by 4 for
				' each 5 mm of diameter. Diameters 14 and 15 both give 10, 19 and 20 both give 14,
				' and the pattern reaches 40, which gives 30. Trace: diameter 33 returns 25.
				Select Case intRefDia
					Case 10
						singleResult = 6
					Case 11
						singleResult = 7
					Case 12
						singleResult = 8
					Case 13
						singleResult = 9
					Case 14
						singleResult = 10
					Case 15
						singleResult = 10
					Case 16
						singleResult = 11
					Case 17
						singleResult = 12
					Case 18
						singleResult = 13
					Case 19
						singleResult = 14
					Case 20
						singleResult = 14
					Case 21
						singleResult = 15
					Case 22
						singleResult = 16
					Case 23
						singleResult = 17
					Case 24
						singleResult = 18
					Case 25
						singleResult = 18
					Case 26
						singleResult = 19
					Case 27
						singleResult = 20
					Case 28
						singleResult = 21
					Case 29
						singleResult = 22
					Case 30
						singleResult = 22
					Case 31
						singleResult = 23
					Case 32
						singleResult = 24
					Case 33
						singleResult = 25
					Case 34
						singleResult = 26
					Case 35
						singleResult = 26
					Case 36
						singleResult = 27
					Case 37
						singleResult = 28
					Case 38
						singleResult = 29
					Case 39
						singleResult = 30
					Case 40
						singleResult = 30
					' Above 40 the repeats stop, and some counts are odd, such as 45 at 58 and 53
					' at 68. Trace: diameter 80 returns 62, while 80 / 1.25 = 64.
					Case 42
						singleResult = 32
					Case 45
						singleResult = 34
					Case 47
						singleResult = 36
					Case 48
						singleResult = 37
					Case 50
						singleResult = 38
					Case 52
						singleResult = 40
					Case 55
						singleResult = 42
					Case 58
						singleResult = 45
					Case 60
						singleResult = 46
					Case 62
						singleResult = 48
					Case 65
						singleResult = 50
					Case 68
						singleResult = 53
					Case 70
						singleResult = 54
					Case 72
						singleResult = 56
					Case 75
						singleResult = 58
					Case 78
						singleResult = 60
					Case 80
						singleResult = 62
					Case Else
						singleResult = 0
				End Select
				
			' Listed from 12 to 40 in steps of 1, then selected diameters up to 110.
			Case 1.5
				
				' For module 1.5 the count rises by 2 for each 3 mm of diameter: 12 gives 6, 15
				' gives 8, 18 gives 10, and so on up to 39, which gives 24. Diameter 40 then gives
				' 25. Inside each 3 mm run, two adjacent diameters share a count, such as 14 and
				' 15 at 8.
				Select Case intRefDia
					Case 12
						singleResult = 6
					Case 13
						singleResult = 7
					Case 14
						singleResult = 8
					Case 15
						singleResult = 8
					Case 16
						singleResult = 9
					Case 17
						singleResult = 10
					Case 18
						singleResult = 10
					Case 19
						singleResult = 11
					Case 20
						singleResult = 12
					Case 21
						singleResult = 12
					Case 22
						singleResult = 13
					Case 23
						singleResult = 14
					Case 24
						singleResult = 14
					Case 25
						singleResult = 15
					Case 26
						singleResult = 16
					Case 27
						singleResult = 16
					Case 28
						singleResult = 17
					Case 29
						singleResult = 18
					Case 30
						singleResult = 18
					Case 31
						singleResult = 19
					Case 32
						singleResult = 20
					Case 33
						singleResult = 20
					Case 34
						singleResult = 21
					Case 35
						singleResult = 22
					Case 36
						singleResult = 22
					Case 37
						singleResult = 23
					Case 38
						singleResult = 24
					Case 39
						singleResult = 24
					Case 40
						singleResult = 25
					' From here the listed steps are 2 or 3 mm wide up to 100, then 5 mm to 110.
					' Diameter 41 or 43 returns 0 even though its neighbours are listed. Trace:
					' diameter 75 returns 48, while 75 / 1.5 = 50.
					Case 42
						singleResult = 26
					Case 45
						singleResult = 28
					Case 47
						singleResult = 30
					Case 48
						singleResult = 30
					Case 50
						singleResult = 32
					Case 52
						singleResult = 33
					Case 55
						singleResult = 35
					Case 58
						singleResult = 37
					Case 60
						singleResult = 38
					Case 62
						singleResult = 40
					Case 65
						singleResult = 42
					Case 68
						singleResult = 44
					Case 70
						singleResult = 45
					Case 72
						singleResult = 46
					Case 75
						singleResult = 48
					Case 78
						singleResult = 50
					Case 80
						singleResult = 52
					Case 82
						singleResult = 53
					Case 85
						singleResult = 55
					Case 88
						singleResult = 57
					Case 90
						singleResult = 58
					Case 92
						singleResult = 60
					Case 95
						singleResult = 62
					Case 98
						singleResult = 64
					Case 100
						singleResult = 64
					Case 105
						singleResult = 68
					Case 110
						singleResult = 72
					Case Else
						singleResult = 0
				End Select
				
			' Listed from 13 to 40 in steps of 1, then selected diameters up to 120. The 110 and
			' 120 rows hold half values.
			Case 1.75
				' Module 1.75 begins with two diameters, 13 and 14, that share the smallest count,
				' 6. Most later steps of 1 mm add half a tooth on average, so counts repeat often.
				' Trace: diameter 50 returns 27, while 50 / 1.75 ≈ 28.6.
				Select Case intRefDia
					Case 13
						singleResult = 6
						
					Case 14
						singleResult = 6
					Case 15
						singleResult = 7
					Case 16
						singleResult = 8
					Case 17
						singleResult = 8
					Case 18
						singleResult = 9
					Case 19
						singleResult = 9
					Case 20
						singleResult = 10
					Case 21
						singleResult = 10
					Case 22
						singleResult = 11
					Case 23
						singleResult = 12
					Case 24
						singleResult = 12
					Case 25
						singleResult = 13
					Case 26
						singleResult = 13
					Case 27
						singleResult = 14
					Case 28
						singleResult = 14
					Case 29
						singleResult = 15
					Case 30
						singleResult = 16
					Case 31
						singleResult = 16
					Case 32
						singleResult = 17
					Case 33
						singleResult = 17
					Case 34
						singleResult = 18
					Case 35
						singleResult = 18
					Case 36
						singleResult = 19
					Case 37
						singleResult = 20
					Case 38
						singleResult = 20
					Case 39
						singleResult = 21
					Case 40
						singleResult = 21
					Case 42
						singleResult = 22
					Case 45
						singleResult = 24
					Case 47
						singleResult = 25
					Case 48
						singleResult = 26
					Case 50
						singleResult = 27
					Case 52
						singleResult = 28
					Case 55
						singleResult = 30
					Case 58
						singleResult = 32
					Case 60
						singleResult = 33
					Case 62
						singleResult = 34
					Case 65
						singleResult = 36
					Case 68
						singleResult = 37
					Case 70
						singleResult = 38
					Case 72
						singleResult = 40
					Case 75
						singleResult = 41
					Case 78
						singleResult = 43
					Case 80
						singleResult = 44
					Case 82
						singleResult = 45
					Case 85
						singleResult = 47
					Case 88
						singleResult = 49
					Case 90
						singleResult = 50
					Case 92
						singleResult = 51
					Case 95
						singleResult = 53
					Case 98
						singleResult = 54
					Case 100
						singleResult = 56
					Case 105
						singleResult = 58
					' Diameter 105 is listed and 110 follows it. Nothing between 110 and 120 is
					' listed, so 115 returns 0 rather than a value between 60.5 and 66.5.
					Case 110
						singleResult = 60.5
					Case 120
						singleResult = 66.5
					Case Else
						singleResult = 0
				End Select
				
			' From module 2 upward, whole diameters are no longer listed one by one. Here 19 and
			' 21 are absent and return 0, even though 18, 20 and 22 are listed.
			Case 2
				' Trace: diameters 38 and 40 both return 18 here, while 40 / 2 = 20. Diameter 45
				' returns 21 for module 2 but 16 for module 2.5, so the same diameter gives very
				' different counts across rows.
				Select Case intRefDia
					Case 15
						singleResult = 6
					Case 16
						singleResult = 6
					Case 17
						singleResult = 7
					Case 18
						singleResult = 8
					Case 20
						singleResult = 8
					Case 22
						singleResult = 9
					Case 25
						singleResult = 11
					Case 28
						singleResult = 12
					Case 30
						' Another half value in the table. It passes through unchanged as a
						' Single.
						singleResult = 13.5
					Case 32
						singleResult = 14
					Case 35
						singleResult = 16
					Case 37
						singleResult = 17
					Case 38
						singleResult = 18
					Case 40
						singleResult = 18
					Case 42
						singleResult = 20
					Case 45
						singleResult = 21
					Case 47
						singleResult = 22
					Case 48
						singleResult = 22
					Case 50
						singleResult = 24
					Case 52
						singleResult = 24
					Case 55
						singleResult = 26
					Case 58
						singleResult = 28
					Case 60
						singleResult = 28
					Case 62
						singleResult = 30
					Case 65
						singleResult = 31
					Case 68
						singleResult = 32
					Case 70
						singleResult = 34
					Case 72
						singleResult = 34
					Case 75
						singleResult = 36
					Case 78
						singleResult = 38
					Case 80
						singleResult = 38
					Case 82
						singleResult = 40
					Case 85
						singleResult = 41
					Case 88
						singleResult = 42
					Case 90
						singleResult = 44
					Case 92
						singleResult = 44
					Case 95
						singleResult = 46
					Case 98
						singleResult = 48
					Case 100
						singleResult = 48
					Case 105
						singleResult = 51
					' Above 100 the steps widen to 5, then to 10: 105, 110, 120 and on to 150.
					' Trace: diameter 150 returns 74, while 150 / 2 = 75. Diameter 160 returns 0
					' for this module, though the module 3 row lists it.
					Case 110
						singleResult = 54
					Case 120
						singleResult = 58
					Case 130
						singleResult = 64
					Case 140
						singleResult = 68
					Case 150
						singleResult = 74
					Case Else
						singleResult = 0
				End Select
				
			' Listed diameters run from 20 to 150, with gaps between the listed steps.
			Case 2.5
				' Unlike the 2 and 3 rows, every count in the 2.5 row is a whole number. The row
				' starts at 20, which gives 6. Trace: diameter 100 returns 38, while 100 / 2.5 =
				' 40.
				Select Case intRefDia
					Case 20
						singleResult = 6
					Case 22
						singleResult = 7
					Case 25
						singleResult = 8
					Case 28
						singleResult = 10
					Case 30
						singleResult = 10
					Case 32
						singleResult = 11
					Case 35
						singleResult = 12
					Case 37
						singleResult = 13
					Case 38
						singleResult = 14
					Case 40
						singleResult = 14
					Case 42
						singleResult = 15
					Case 45
						singleResult = 16
					Case 47
						singleResult = 17
					Case 48
						singleResult = 18
					Case 50
						singleResult = 18
					Case 52
						singleResult = 19
					Case 55
						singleResult = 20
					Case 58
						singleResult = 22
					Case 60
						singleResult = 22
					Case 62
						singleResult = 23
					Case 65
						singleResult = 24
					Case 68
						singleResult = 26
					Case 70
						singleResult = 26
					Case 72
						singleResult = 27
					Case 75
						singleResult = 28
					Case 78
						singleResult = 30
					Case 80
						singleResult = 30
					Case 82
						singleResult = 31
					Case 85
						singleResult = 32
					Case 88
						singleResult = 34
					Case 90
						singleResult = 34
					Case 92
						singleResult = 35
					Case 95
						singleResult = 36
					Case 98
						singleResult = 38
					Case 100
						singleResult = 38
					Case 105
						singleResult = 40
					Case 110
						singleResult = 42
					Case 120
						singleResult = 46
					Case 130
						singleResult = 50
					Case 140
						singleResult = 54
					Case 150
						singleResult = 58
					Case Else
						singleResult = 0
				End Select
				
			' Listed diameters run from 22 to 210.
			Case 3
				' The module 3 row starts at 22, which gives 6, and has half values at 45 (13.5)
				' and 210 (68.5). Trace: diameter 90 returns 28, while 90 / 3 = 30.
				Select Case intRefDia
					Case 22
						singleResult = 6
					Case 25
						singleResult = 7
					Case 28
						singleResult = 8
					Case 30
						singleResult = 8
					Case 32
						singleResult = 9
					Case 35
						singleResult = 10
					Case 37
						singleResult = 11
					Case 38
						singleResult = 11
					Case 40
						singleResult = 12
					Case 42
						singleResult = 12
					Case 45
						singleResult = 13.5
					Case 47
						singleResult = 14
					Case 48
						singleResult = 14
					Case 50
						singleResult = 15
					Case 52
						singleResult = 16
					Case 55
						singleResult = 17
					Case 58
						singleResult = 18
					Case 60
						singleResult = 18
					Case 62
						singleResult = 19
					Case 65
						singleResult = 20
					Case 68
						singleResult = 21
					Case 70
						singleResult = 22
					Case 72
						singleResult = 22
					Case 75
						singleResult = 24
					Case 78
						singleResult = 24
					Case 80
						singleResult = 25
					Case 82
						singleResult = 26
					Case 85
						singleResult = 27
					Case 88
						singleResult = 28
					Case 90
						singleResult = 28
					Case 92
						singleResult = 29
					Case 95
						singleResult = 30
					Case 98
						singleResult = 31
					Case 100
						singleResult = 32
					Case 105
						singleResult = 34
					Case 110
						singleResult = 35
					Case 120
						singleResult = 38
					Case 130
						singleResult = 42
					Case 140
						singleResult = 45
					Case 150
						singleResult = 48
					' After 150 this row keeps listing every 10 mm up to 210, past the top of the
					' 2 and 2.5 rows. Trace: diameter 160 returns 52 here but 0 for module 2.
					Case 160
						singleResult = 52
					Case 170
						singleResult = 55
					Case 180
						singleResult = 58
					Case 190
						singleResult = 62
					Case 200
						singleResult = 65
					Case 210
						singleResult = 68.5
					Case Else
						singleResult = 0
				End Select
				
				
			' Listed diameters run from 32 to 210. This row has two half values, at 60 and 68.
			Case 4
				' In the module 4 row up to three diameters can share a count: 37, 38 and 40 all
				' return 8, and 45, 47 and 48 all return 10. Trace: diameter 100 returns 24, while
				' 100 / 4 = 25.
				Select Case intRefDia
					Case 32
						singleResult = 6
					Case 35
						singleResult = 7
					Case 37
						singleResult = 8
					Case 38
						singleResult = 8
					Case 40
						singleResult = 8
					Case 42
						singleResult = 9
					Case 45
						singleResult = 10
					Case 47
						singleResult = 10
					Case 48
						singleResult = 10
					Case 50
						singleResult = 11
					Case 52
						singleResult = 11
					Case 55
						singleResult = 12
					Case 58
						singleResult = 13
					Case 60
						singleResult = 13.5
					Case 62
						singleResult = 14
					Case 65
						singleResult = 15
					Case 68
						singleResult = 15.5
					Case 70
						singleResult = 16
					Case 72
						singleResult = 16
					Case 75
						singleResult = 17
					Case 78
						singleResult = 18
					Case 80
						singleResult = 18
					Case 82
						singleResult = 19
					Case 85
						singleResult = 20
					Case 88
						singleResult = 20
					Case 90
						singleResult = 21
					Case 92
						singleResult = 22
					Case 95
						singleResult = 22
					Case 98
						singleResult = 23
					Case 100
						singleResult = 24
					Case 105
						singleResult = 25
					Case 110
						singleResult = 26
					Case 120
						singleResult = 28
					Case 130
						singleResult = 31
					Case 140
						singleResult = 34
					Case 150
						singleResult = 36
					Case 160
						singleResult = 38
					Case 170
						singleResult = 41
					Case 180
						singleResult = 44
					Case 190
						singleResult = 46
					Case 200
						singleResult = 48
					Case 210
						singleResult = 51
					Case Else
						singleResult = 0
				End Select
				
			' Listed diameters run from 40 to 320, and above 220 the gaps widen to 10 or 20.
			Case 5
				' In the module 5 row, 50, 52 and 55 all return 9, and 95, 98 and 100 all return
				' 18. Half values appear at 75 (13.5) and 85 (15.5). Trace: diameter 300 returns
				' 58, while 300 / 5 = 60.
				Select Case intRefDia
					Case 40
						singleResult = 6
					Case 42
						singleResult = 7
					Case 45
						singleResult = 7
					Case 47
						singleResult = 8
					Case 48
						singleResult = 8
					Case 50
						singleResult = 9
					Case 52
						singleResult = 9
					Case 55
						singleResult = 9
					Case 58
						singleResult = 10
					Case 60
						singleResult = 10
					Case 62
						singleResult = 11
					Case 65
						singleResult = 11
					Case 68
						singleResult = 12
					Case 70
						singleResult = 12
					Case 72
						singleResult = 13
					Case 75
						singleResult = 13.5
					Case 78
						singleResult = 14
					Case 80
						singleResult = 14
					Case 82
						singleResult = 15
					Case 85
						singleResult = 15.5
					Case 88
						singleResult = 16
					Case 90
						singleResult = 16
					Case 92
						singleResult = 17
					Case 95
						singleResult = 18
					Case 98
						singleResult = 18
					Case 100
						singleResult = 18
					Case 105
						singleResult = 20
					Case 110
						singleResult = 20
					Case 120
						singleResult = 22
					Case 130
						singleResult = 24
					Case 140
						singleResult = 26
					Case 150
						singleResult = 28
					Case 160
						singleResult = 30
					Case 170
						singleResult = 32
					Case 180
						singleResult = 34
					Case 190
						singleResult = 36
					Case 200
						singleResult = 38
					Case 210
						singleResult = 40
					' The diameters after 220 are 240, 250, 260, 280, 300 and 320. Diameter 230 or
					' 270 therefore returns 0, although each lies between listed values.
					Case 220
						singleResult = 42
					Case 240
						singleResult = 46
					Case 250
						singleResult = 48
					Case 260
						singleResult = 50
					Case 280
						singleResult = 54
					Case 300
						singleResult = 58
					Case 320
						singleResult = 62
					Case Else
						singleResult = 0
				End Select
				
				
			' Listed diameters run from 48 to 500. A Short argument covers this range, and values
			' above 500 return 0.
			Case 6
				' The module 6 row starts at 48, which gives 6. It has half values at 78 (11.5)
				' and 90 (13.5), and three diameters share a count twice: 55, 58 and 60 give 8,
				' and 68, 70 and 72 give 10. Trace: diameter 500 returns 82, while 500 / 6 ≈ 83.3.
				Select Case intRefDia
					Case 48
						singleResult = 6
					Case 50
						singleResult = 7
					Case 52
						singleResult = 7
					Case 55
						singleResult = 8
					Case 58
						singleResult = 8
					Case 60
						singleResult = 8
					Case 62
						singleResult = 9
					Case 65
						singleResult = 9
					Case 68
						singleResult = 10
					Case 70
						singleResult = 10
					Case 72
						singleResult = 10
					Case 75
						singleResult = 11
					Case 78
						singleResult = 11.5
					Case 80
						singleResult = 12
					Case 82
						singleResult = 12
					Case 85
						singleResult = 13
					Case 88
						singleResult = 13
					Case 90
						singleResult = 13.5
					Case 92
						singleResult = 14
					Case 95
						singleResult = 14
					Case 98
						singleResult = 15
					Case 100
						singleResult = 15
					Case 105
						singleResult = 16
					Case 110
						singleResult = 17
					Case 120
						singleResult = 18
					Case 130
						singleResult = 20
					Case 140
						singleResult = 22
					Case 150
						singleResult = 24
					Case 160
						singleResult = 25
					Case 170
						singleResult = 27
					Case 180
						singleResult = 28
					Case 190
						singleResult = 30
					Case 200
						singleResult = 32
					Case 210
						singleResult = 34
					Case 220
						singleResult = 35
					Case 240
						singleResult = 38
					Case 250
						singleResult = 40
					Case 260
						singleResult = 42
					Case 280
						singleResult = 45
					Case 300
						singleResult = 48
					Case 320
						singleResult = 52
					Case 340
						singleResult = 55
					Case 360
						singleResult = 58
					Case 380
						singleResult = 62
					Case 400
						singleResult = 65
					Case 420
						singleResult = 68
					Case 440
						singleResult = 72
					' Around 450 the step narrows to 10 (440, 450, 460) and then returns to 20 for
					' 480 and 500. The 8 and 10 rows list the same diameters, so 450 matches in
					' all three of these modules, but 430 or 470 matches in none.
					Case 450
						singleResult = 74
					Case 460
						singleResult = 75
					Case 480
						singleResult = 78
					Case 500
						singleResult = 82
					Case Else
						singleResult = 0
				End Select
				
				
			' This row starts at 60 and moves in steps of 5 up to 110, then 10, then 20. A
			' diameter between listed steps, such as 62, returns 0.
			Case 8
				' Trace: for module 8, diameters 65 and 70 both return 7, and diameter 200 returns
				' 24, while 200 / 8 = 25. Diameter 62 gives 0, as the block comment notes, because
				' only multiples of 5 are listed below 110.
				Select Case intRefDia
					Case 60
						singleResult = 6
					Case 65
						singleResult = 7
					Case 70
						singleResult = 7
					Case 75
						singleResult = 8
					Case 80
						singleResult = 8
					Case 85
						singleResult = 9
					Case 90
						singleResult = 10
					Case 95
						singleResult = 10
					Case 100
						singleResult = 11
					Case 105
						singleResult = 12
					Case 110
						singleResult = 12
					Case 120
						singleResult = 13.5
					Case 130
						singleResult = 15
					Case 140
						singleResult = 16
					Case 150
						singleResult = 17
					Case 160
						singleResult = 18
					Case 170
						singleResult = 20
					Case 180
						singleResult = 21
					Case 190
						singleResult = 22
					Case 200
						singleResult = 24
					Case 210
						singleResult = 25
					Case 220
						singleResult = 26
					Case 240
						singleResult = 28
					Case 250
						singleResult = 30
					Case 260
						singleResult = 31
					Case 280
						singleResult = 34
					Case 300
						singleResult = 36
					Case 320
						singleResult = 38
					Case 340
						singleResult = 41
					Case 360
						singleResult = 44
					Case 380
						singleResult = 46
					Case 400
						singleResult = 48
					Case 420
						singleResult = 51
					Case 440
						singleResult = 54
					Case 450
						singleResult = 55
					Case 460
						singleResult = 56
					Case 480
						singleResult = 58
					Case 500
						singleResult = 61
					Case Else
						singleResult = 0
				End Select
				
			' This row starts at 80 and alternates whole and half values between 130 and 190.
			Case 10
				' The module 10 row has half values at 130, 150, 170 and 190, with whole values at
				' 140, 160, 180 and 200 between them. Trace: diameter 500 returns 48, while 500 /
				' 10 = 50.
				Select Case intRefDia
					Case 80
						singleResult = 6
					Case 85
						singleResult = 7
					Case 90
						singleResult = 7
					Case 95
						singleResult = 8
					Case 100
						singleResult = 8
					Case 105
						singleResult = 9
					Case 110
						singleResult = 9
					Case 120
						singleResult = 10
					Case 130
						singleResult = 11.5
					Case 140
						singleResult = 12
					Case 150
						singleResult = 13.5
					Case 160
						singleResult = 14
					Case 170
						singleResult = 15.5
					Case 180
						singleResult = 16
					Case 190
						singleResult = 17.5
					Case 200
						singleResult = 18
					Case 210
						singleResult = 20
					Case 220
						singleResult = 20
					Case 240
						singleResult = 22
					Case 250
						singleResult = 24
					Case 260
						singleResult = 24
					Case 280
						singleResult = 26
					Case 300
						singleResult = 28
					Case 320
						singleResult = 30
					Case 340
						singleResult = 32
					Case 360
						singleResult = 34
					Case 380
						singleResult = 36
					Case 400
						singleResult = 38
					Case 420
						singleResult = 40
					Case 440
						singleResult = 42
					Case 450
						singleResult = 44
					Case 460
						singleResult = 44
					Case 480
						singleResult = 46
					Case 500
						singleResult = 48
					Case Else
						' An unlisted diameter for module 10 returns 0, the same as every other
						' inner Case Else.
						singleResult = 0
				End Select
				
			' Modules with no table row, such as 7, 9 or 12, return 0 at once. This path skips the
			' assignment below, but the result is the same 0 that an unlisted diameter gives.
			Case Else
				' Select Case tests its cases from top to bottom, and Case Else takes whatever is
				' left. A module that rounds to an unlisted value such as 0.7 or 2.25 reaches this
				' branch without the diameter ever being read.
				Return 0
		End Select
		' The result is returned by assigning to the function name. This line is reached only when
		' the module matched a row, whether or not the diameter matched.
		dblDINTeethByRefDia = singleResult
		
	End Function
	
End Module

' Two lookups and three span-length calculations for gear span measurement live here, in a partial
' module that shares its namespace with other Formulas files. GetSpanNumberOfTeethDIN5480 picks a
' span tooth count from module and reference-diameter bands. GetSpanNumberOfTeeth picks one from
' angle and tooth-count bands, with a formula fallback. Neither lookup stores its result anywhere.
' The two Spur-based span functions read the span count from mySpur.intNumberOfTeethtoGageOver
' instead, so that field must already hold the intended count. The helical function takes the
' count as BetweenTeeth. Option Strict Off is what allows the implicit Double-to-Integer
' assignment in the fallback formula.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module Formulas

    ''' <summary>
    ''' Picks a module band first, then a reference-diameter band inside it, and returns the count
    ''' by assigning to the function name. Within each inner Select the first matching Case wins, so
    ''' an exact diameter listed ahead of a range overrides that range. An exact diameter listed
    ''' after a range only catches values the range missed. intTeeth is consulted only for diameter
    ''' 20 at module 0.8, 78 at module 6 and 190 at module 10.
    ''' </summary>
    Public Function GetSpanNumberOfTeethDIN5480(ByVal myModule As Double, ByVal intRefDia As Integer, ByVal intTeeth As Integer) As Integer

        ' Each band is an inclusive upper bound on the module. For example, module 2.2 uses the <=
        ' 2.5 table, and module 1.25 with diameter 45 steps past 14, 23, 29, 38 and 42 to reach <=
        ' 52, giving 7.
        Select Case myModule
            Case 0.5
                Select Case intRefDia
                    Case Is <= 8 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 11 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 14 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 17 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 20 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 23 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 26 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 29 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 32 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 35 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Is <= 38 : GetSpanNumberOfTeethDIN5480 = 13
                    Case Else : GetSpanNumberOfTeethDIN5480 = 14
                End Select
            ' Only module 0.5 itself matches the exact Case above, so every other module up to 0.6
            ' lands here, including values below 0.5 such as 0.4.
            Case Is <= 0.6
                Select Case intRefDia
                    Case Is <= 7 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 10 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 14 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 17 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 21 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 25 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 28 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 33 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 35 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 39 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 42 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Is <= 45 : GetSpanNumberOfTeethDIN5480 = 13
                    Case Else : GetSpanNumberOfTeethDIN5480 = 14
                End Select
            Case Is <= 0.75
                Select Case intRefDia
                    Case Is <= 8 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 13 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 17 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 22 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 26 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 31 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 35 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 40 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 42 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 48 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 52 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Else : GetSpanNumberOfTeethDIN5480 = 13
                End Select
            Case Is <= 0.8
                Select Case intRefDia
                    ' Diameter 20 would otherwise reach <= 23 and get 5. This Case gives 4
                    ' instead, unless the gear has exactly 23 teeth.
                    Case 20
                        Select Case intTeeth
                            Case 23 : GetSpanNumberOfTeethDIN5480 = 5
                            Case Else : GetSpanNumberOfTeethDIN5480 = 4
                        End Select
                    Case Is <= 9 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 14 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 18 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 23 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 29 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 33 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 38 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 42 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 47 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 52 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 55 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Else : GetSpanNumberOfTeethDIN5480 = 13
                End Select
            Case Is <= 1
                Select Case intRefDia
                    Case Is <= 11 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 17 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 23 : GetSpanNumberOfTeethDIN5480 = 4
                    ' Because these exact Cases sit between ranges, 24 skips 25 and 30 and falls
                    ' to <= 31, giving 5. Diameter 25 gives 4 and 30 gives 6. Reordering them
                    ' after a wider range would leave them unreachable.
                    Case 25 : GetSpanNumberOfTeethDIN5480 = 4
                    Case 30 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 31 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 35 : GetSpanNumberOfTeethDIN5480 = 6
                    Case 37 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 40 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 47 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 55 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 58 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Else : GetSpanNumberOfTeethDIN5480 = 11
                End Select
            Case Is <= 1.25
                Select Case intRefDia
                    Case Is <= 14 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 23 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 29 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 38 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 42 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 52 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 58 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 68 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 72 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Else : GetSpanNumberOfTeethDIN5480 = 11
                End Select
            Case Is <= 1.5
                Select Case intRefDia
                    Case Is <= 17 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 26 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 35 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 42 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 52 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 62 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 70 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 80 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 88 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 98 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 105 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Else : GetSpanNumberOfTeethDIN5480 = 13
                End Select
            Case Is <= 1.75
                Select Case intRefDia
                    Case Is <= 20 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 32 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 40 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 52 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 62 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 72 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 82 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 95 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 100 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Else : GetSpanNumberOfTeethDIN5480 = 12
                End Select
            Case Is <= 2
                Select Case intRefDia
                    Case Is <= 22 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 35 : GetSpanNumberOfTeethDIN5480 = 3
                    ' Diameter 48 gives 5 while 36 to 47, 49 and 50 give 4. Likewise 60 gives 6
                    ' while 51 to 59, 61 and 62 give 5.
                    Case 48 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 50 : GetSpanNumberOfTeethDIN5480 = 4
                    Case 60 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 62 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 70 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 82 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 98 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 9
                    ' No series size lies between 110 and 120; 120 x 2 x 58 (x = +0.45) takes 11.
                    Case Is <= 119 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 130 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 140 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Else : GetSpanNumberOfTeethDIN5480 = 13
                End Select
            Case Is <= 2.5
                Select Case intRefDia
                    Case Is <= 28 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 42 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 58 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 72 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 88 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 100 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 130 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 140 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Else : GetSpanNumberOfTeethDIN5480 = 11
                End Select
            Case Is <= 3
                Select Case intRefDia
                    Case Is <= 37 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 55 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 70 : GetSpanNumberOfTeethDIN5480 = 4
                    ' Diameter 75 gives 4, while 71 to 74 and 76 to 88 give 5.
                    Case 75 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 88 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 105 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 120 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 140 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 160 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 170 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 190 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Else : GetSpanNumberOfTeethDIN5480 = 12
                End Select
            Case Is <= 4
                Select Case intRefDia
                    Case Is <= 47 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 70 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 92 : GetSpanNumberOfTeethDIN5480 = 4
                    ' Diameter 100 gives 4, while 93 to 99 and 101 to 110 give 5.
                    Case 100 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 140 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 160 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 190 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Else : GetSpanNumberOfTeethDIN5480 = 9
                End Select
            Case Is <= 5
                Select Case intRefDia
                    ' Diameter 60 gives 3 although the rest of the range up to 62 gives 2.
                    ' Diameter 90 gives 4 although the rest of the range from 63 to 95 gives 3.
                    Case 60 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 62 : GetSpanNumberOfTeethDIN5480 = 2
                    Case 90 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 95 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 140 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 170 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 200 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 220 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 260 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 280 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Else : GetSpanNumberOfTeethDIN5480 = 11
                End Select
            Case Is <= 6
                Select Case intRefDia
                    Case Is <= 70 : GetSpanNumberOfTeethDIN5480 = 2
                    ' Diameter 78 gives 3 only for 11 teeth and 2 otherwise. Every other diameter
                    ' from 71 to 110 gives 3.
                    Case 78
                        Select Case intTeeth
                            Case 11 : GetSpanNumberOfTeethDIN5480 = 3
                            Case Else : GetSpanNumberOfTeethDIN5480 = 2
                        End Select
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 3
                    Case Is <= 150 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 170 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 210 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 250 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 280 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 320 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 340 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Is <= 380 : GetSpanNumberOfTeethDIN5480 = 11
                    Case Is <= 420 : GetSpanNumberOfTeethDIN5480 = 12
                    Case Is <= 460 : GetSpanNumberOfTeethDIN5480 = 13
                    Case Else : GetSpanNumberOfTeethDIN5480 = 14
                End Select
            Case Is <= 8
                Select Case intRefDia
                    Case Is <= 90 : GetSpanNumberOfTeethDIN5480 = 2
                    Case Is <= 140 : GetSpanNumberOfTeethDIN5480 = 3
                    ' Diameter 190 gives 5, while all other diameters from 141 to 200 give 4.
                    Case 190 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 200 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 220 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 280 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 320 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 380 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Is <= 440 : GetSpanNumberOfTeethDIN5480 = 9
                    Case Is <= 460 : GetSpanNumberOfTeethDIN5480 = 10
                    Case Else : GetSpanNumberOfTeethDIN5480 = 11
                End Select
            Case Is <= 10
                Select Case intRefDia
                    Case Is <= 110 : GetSpanNumberOfTeethDIN5480 = 2
                    ' Diameter 190 gives 4 for 17 teeth and 3 otherwise. Every other diameter from
                    ' 111 to 220 gives 4.
                    Case 190
                        Select Case intTeeth
                            Case 17 : GetSpanNumberOfTeethDIN5480 = 4
                            Case Else : GetSpanNumberOfTeethDIN5480 = 3
                        End Select
                    Case Is <= 220 : GetSpanNumberOfTeethDIN5480 = 4
                    ' Diameter 250 gives 4, while 221 to 249 and 251 to 280 give 5.
                    Case 250 : GetSpanNumberOfTeethDIN5480 = 4
                    Case Is <= 280 : GetSpanNumberOfTeethDIN5480 = 5
                    Case Is <= 340 : GetSpanNumberOfTeethDIN5480 = 6
                    Case Is <= 400 : GetSpanNumberOfTeethDIN5480 = 7
                    Case Is <= 460 : GetSpanNumberOfTeethDIN5480 = 8
                    Case Else : GetSpanNumberOfTeethDIN5480 = 9
                End Select
            ' A module above 10 has no table, so the function returns 0. Callers must treat 0 as
            ' no entry rather than as a span count.
            Case Else
                Return 0
        End Select


    End Function

    ''' <summary>
    ''' PA selects a table by inclusive upper bound, and Teeth selects the count within it. Inside
    ''' the tables, 0 marks that no entry applies: too few teeth, more teeth than the table covers,
    ''' or a PA above 30. Every such 0 is replaced by the formula below, so the table path never
    ''' returns 0.
    ''' </summary>
    Public Function GetSpanNumberOfTeeth(ByVal PA As Double, ByVal Teeth As Integer) As Integer


        Dim intReturn As Integer
        ' A PA between bands uses the next higher table. For example, 14.5 uses the <= 15 table,
        ' and PA 20 with 30 teeth steps past 18 and 27 to reach <= 36, giving 4.
        Select Case PA
            Case Is <= 15
                Select Case Teeth
                    ' Fewer than 12 teeth leaves 0 here so that the fallback formula supplies the
                    ' count.
                    Case Is < 12 : intReturn = 0
                    Case Is <= 18 : intReturn = 2
                    Case Is <= 37 : intReturn = 3
                    Case Is <= 50 : intReturn = 4
                    Case Is <= 62 : intReturn = 5
                    Case Is <= 75 : intReturn = 6
                    Case Is <= 87 : intReturn = 7
                    Case Is <= 100 : intReturn = 8
                    Case Is <= 110 : intReturn = 9
                    Case Is <= 119 : intReturn = 10
                    Case Is <= 131 : intReturn = 11
                    Case Is <= 143 : intReturn = 12
                    Case Is <= 155 : intReturn = 13
                    Case Is <= 167 : intReturn = 14
                    Case Is <= 179 : intReturn = 15
                    Case Is <= 191 : intReturn = 16
                    Case Is <= 203 : intReturn = 17
                    Case Is <= 215 : intReturn = 18
                    Case Is <= 227 : intReturn = 19
                    Case Is <= 239 : intReturn = 20
                    Case Is <= 251 : intReturn = 21
                    Case Is <= 263 : intReturn = 22
                    Case Is <= 275 : intReturn = 23
                    Case Is <= 287 : intReturn = 24
                    Case Is <= 299 : intReturn = 25
                    ' The 15 table stops at 300 teeth, and so does the 20 table. Larger tooth
                    ' counts fall to the formula.
                    Case Is <= 300 : intReturn = 26
                    Case Else
                        intReturn = 0
                End Select
            Case Is <= 17
                Select Case Teeth
                    Case Is < 12 : intReturn = 0
                    Case Is <= 21 : intReturn = 2
                    Case Is <= 32 : intReturn = 3
                    Case Is <= 42 : intReturn = 4
                    Case Is <= 53 : intReturn = 5
                    Case Is <= 64 : intReturn = 6
                    Case Is <= 74 : intReturn = 7
                    Case Is <= 85 : intReturn = 8
                    Case Is <= 96 : intReturn = 9
                    ' The 17, 22.5, 25 and 30 tables stop at 96, 72, 65 and 48 teeth respectively.
                    ' Anything beyond those limits goes to the formula.
                    Case Else
                        intReturn = 0
                End Select
            Case Is <= 20
                Select Case Teeth
                    Case Is < 12 : intReturn = 0
                    Case Is <= 18 : intReturn = 2
                    Case Is <= 27 : intReturn = 3
                    Case Is <= 36 : intReturn = 4
                    Case Is <= 45 : intReturn = 5
                    Case Is <= 54 : intReturn = 6
                    Case Is <= 63 : intReturn = 7
                    Case Is <= 72 : intReturn = 8
                    Case Is <= 81 : intReturn = 9
                    Case Is <= 89 : intReturn = 10
                    Case Is <= 98 : intReturn = 11
                    Case Is <= 107 : intReturn = 12
                    Case Is <= 116 : intReturn = 13
                    Case Is <= 125 : intReturn = 14
                    Case Is <= 134 : intReturn = 15
                    Case Is <= 143 : intReturn = 16
                    Case Is <= 151 : intReturn = 17
                    Case Is <= 161 : intReturn = 18
                    Case Is <= 170 : intReturn = 19
                    Case Is <= 179 : intReturn = 20
                    Case Is <= 188 : intReturn = 21
                    Case Is <= 197 : intReturn = 22
                    Case Is <= 206 : intReturn = 23
                    Case Is <= 215 : intReturn = 24
                    Case Is <= 224 : intReturn = 25
                    Case Is <= 233 : intReturn = 26
                    Case Is <= 242 : intReturn = 27
                    Case Is <= 251 : intReturn = 28
                    Case Is <= 260 : intReturn = 29
                    Case Is <= 269 : intReturn = 30
                    Case Is <= 278 : intReturn = 31
                    Case Is <= 287 : intReturn = 32
                    Case Is <= 296 : intReturn = 33
                    Case Is <= 300 : intReturn = 34
                    Case Else
                        intReturn = 0
                End Select
            Case Is <= 22.5
                Select Case Teeth
                    Case Is < 12 : intReturn = 0
                    Case Is <= 16 : intReturn = 2
                    Case Is <= 24 : intReturn = 3
                    Case Is <= 32 : intReturn = 4
                    Case Is <= 40 : intReturn = 5
                    Case Is <= 48 : intReturn = 6
                    Case Is <= 56 : intReturn = 7
                    Case Is <= 64 : intReturn = 8
                    Case Is <= 72 : intReturn = 9
                    Case Else
                        intReturn = 0
                End Select
            Case Is <= 25
                Select Case Teeth
                    Case Is < 12 : intReturn = 0
                    Case Is <= 14 : intReturn = 2
                    Case Is <= 21 : intReturn = 3
                    Case Is <= 29 : intReturn = 4
                    Case Is <= 36 : intReturn = 5
                    Case Is <= 43 : intReturn = 6
                    Case Is <= 51 : intReturn = 7
                    Case Is <= 58 : intReturn = 8
                    Case Is <= 65 : intReturn = 9
                    Case Else
                        intReturn = 0
                End Select
            Case Is <= 30
                Select Case Teeth
                    ' This table starts at 6 teeth rather than 12, so 6 to 9 teeth get 2 from the
                    ' table instead of from the formula.
                    Case Is < 6 : intReturn = 0
                    Case Is <= 9 : intReturn = 2
                    Case Is <= 16 : intReturn = 3
                    Case Is <= 24 : intReturn = 4
                    Case Is <= 26 : intReturn = 5
                    Case Is <= 32 : intReturn = 6
                    Case Is <= 38 : intReturn = 7
                    Case Is <= 44 : intReturn = 8
                    Case Is <= 48 : intReturn = 9
                    Case Else
                        intReturn = 0
                End Select
            ' This branch assigns nothing, so intReturn keeps its default 0 and every PA above 30
            ' is handled by the formula.
            Case Else

        End Select
        ' The formula equals Teeth × PA / 180 + 1, computed as a Double. Under Option Strict Off
        ' it is converted implicitly to Integer, rounding to nearest with ties to even. For
        ' example, PA 20 with 8 teeth gives 0.889 + 1 = 1.889, which becomes 2. PA 20 with 320
        ' teeth gives 35.56 + 1 = 36.56, which becomes 37.
        If intReturn = 0 Then
            intReturn = (((PA * 2) / 360) * Teeth) + 1
        End If

        Return intReturn


    End Function

    Public Function GetSpanMeasurementRev2(ByVal mySpur As Spur, ByVal myToothThinning As Double) As Double

        'This is used in renewal of the old gearcalc style drawings with GearTrax.  Do not use this for new drawings as this is rev 2 code.
        'This is the inverse function of SpanMeasurement

        Dim dblModule, dblPressureAngle, dblPressureAngleRadians, dblNormalPressureAngleRadians As Double
        Dim dblAdendumModCoef As Double
        Dim intNumberOfTeeth As Short
        Dim intSpanTeeth As Short

        Dim dblReturnValue As Double

        dblModule = mySpur.dblNormalModule
        dblPressureAngle = mySpur.dblNormalPressureAngle
        ' The normal pressure angle feeds the Cos and Sin factors, while mySpur.dblPressureAngle,
        ' converted separately, feeds INV. Both are taken in degrees and turned into radians here.
        dblNormalPressureAngleRadians = dblPressureAngle * (PI / 180)
        dblAdendumModCoef = mySpur.dblAddModCoef
        dblPressureAngleRadians = mySpur.dblPressureAngle * (PI / 180)

        intNumberOfTeeth = mySpur.intNumberOfTeeth
        ' Negating the tooth count for internal gears flips two terms. z / (2·|z|) becomes −0.5
        ' instead of 0.5, so the PI term uses (k + 0.5) instead of (k − 0.5), and the INV term is
        ' subtracted. A zero tooth count gives 0 / 0, which VB's "/" evaluates as a Double NaN
        ' rather than an exception.
        If mySpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            intNumberOfTeeth = -intNumberOfTeeth
        End If

        ' The span count comes from the Spur object, not from either lookup in this module.
        intSpanTeeth = mySpur.intNumberOfTeethtoGageOver

        ' The final term adds 2·x·m·sin αn. For example, x = 0.25, m = 2 and αn = 20° add 2 × 0.25
        ' × 2 × 0.342 ≈ 0.342 to the span.
        dblReturnValue = dblModule * Cos(dblNormalPressureAngleRadians) * ((((intSpanTeeth) - ((intNumberOfTeeth) / (2 * Abs(intNumberOfTeeth)))) * PI) + (intNumberOfTeeth * INV(dblPressureAngleRadians))) + 2 * dblAdendumModCoef * dblModule * Sin(dblNormalPressureAngleRadians) '== dimention A

        ' The thinning is scaled by 25.4 / Inch before subtraction, and the return divides by 25.4
        ' and multiplies by Inch again. With Inch = 1, a thinning of 0.002 is subtracted as 0.0508
        ' and the result comes back divided by 25.4. With Inch = 25.4, both scalings cancel.
        dblReturnValue = dblReturnValue - (myToothThinning * 25.4 / mySpur.Inch)


        Return dblReturnValue / 25.4 * mySpur.Inch  'dimention A, span measurement

    End Function

    ''' <summary>
    ''' Takes an actual normal tooth thickness instead of a thinning. The difference from the
    ''' nominal thickness, scaled by Cos of the normal pressure angle, is subtracted from the span.
    ''' Units follow the same 25.4 / Inch scaling as GetSpanMeasurementRev2.
    ''' </summary>
    Public Function GetSpanMeasurementRev3(ByVal mySpur As Spur, ByVal myToothThicknessNormal As Double) As Double

        'This is used in rev3 control of spur drawings.
        'This is the inverse function of SpanMeasurement

        Dim dblModule, dblPressureAngle, dblPressureAngleRadians, dblNormalPressureAngleRadians As Double
        Dim dblAdendumModCoef As Double
        Dim intNumberOfTeeth As Short
        Dim intSpanTeeth As Short
        Dim dblToothThicknessNormal As Double

        Dim dblReturnValue As Double

        dblModule = mySpur.dblNormalModule
        dblPressureAngle = mySpur.dblNormalPressureAngle
        dblNormalPressureAngleRadians = dblPressureAngle * (PI / 180)
        dblAdendumModCoef = mySpur.dblAddModCoef
        dblPressureAngleRadians = mySpur.dblPressureAngle * (PI / 180)

        intNumberOfTeeth = mySpur.intNumberOfTeeth
        If mySpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            intNumberOfTeeth = -intNumberOfTeeth
        End If

        intSpanTeeth = mySpur.intNumberOfTeethtoGageOver

        'Convert dimention G to nominal arc tooth thickness (assumes gage radius is nominal): Page 26
        dblToothThicknessNormal = mySpur.dblToothThicknessCoef / mySpur.dblNormalPitch * mySpur.Inch

        'Convert nominal arc tooth thickness to tooth reduction from normal: Page 27
        Dim dblReducedToothThickness As Double
        ' The reduction is positive when the given thickness is thinner than nominal, which
        ' shortens the span; a thicker value makes it negative and lengthens the span. For
        ' example, with Inch = 1, nominal 0.1571 and given 0.1521, the reduction is 0.005 × 25.4 =
        ' 0.127. At 20° the span drops by 0.127 × 0.9397 ≈ 0.119 before conversion, which is about
        ' 0.0047 after division by 25.4.
        dblReducedToothThickness = (dblToothThicknessNormal - myToothThicknessNormal) * 25.4 / mySpur.Inch

        'Page 27 Span Measurement dimention A
        dblReturnValue = dblModule * Cos(dblNormalPressureAngleRadians) * ((((intSpanTeeth) - ((intNumberOfTeeth) / (2 * Abs(intNumberOfTeeth)))) * PI) + (intNumberOfTeeth * INV(dblPressureAngleRadians))) - dblReducedToothThickness * Cos(dblNormalPressureAngleRadians) '== dimention A

        Return dblReturnValue / 25.4 * mySpur.Inch  'dimention A, span measurement

    End Function

    ''' <summary>
    ''' Builds a base diameter and transverse base pitch from the transverse pitch diameter. It adds
    ''' RB1 to BetweenTeeth − 1 base pitches and projects the sum through Cos(BetaB). PAs and PAn
    ''' are transverse and normal angles in degrees, and dblHelicalAngle is also in degrees.
    ''' </summary>
    Function GetSpanMeasurementsHelical(ByVal MajorDiameter As Double, ByVal Addendum As Double, ByVal PAn As Double,
                                        ByVal PAs As Double, ByVal NormalDP As Double, ByVal TransverseDP As Double,
                                        ByVal Units As ciUnits, ByVal Teeth As Integer, ByVal dblHelicalAngle As Double,
                                        ByVal ToothThickness As Double, ByVal FaceWidth As Double, ByVal BetweenTeeth As Integer) As Double

        Dim Teeth1 As Integer = BetweenTeeth - 1
        GetSpanMeasurementsHelical = 0
        ' The pitch diameter uses TransverseDP, scaled to millimetres for Metric. ToothThickness must
        ' be the transverse thickness in that same unit, since RB1 divides it by Pitchdia.
        Dim Pitchdia As Double = Teeth / TransverseDP
        ' Any Units value other than ciUnits.Metric leaves Pitchdia unscaled. BaseDia, RB1 and
        ' TransverseBaseTooth all derive from Pitchdia, so the result comes out in Pitchdia's
        ' unit.
        If Units = ciUnits.Metric Then
            Pitchdia *= 25.4
        End If
        ' For example, 20 teeth at TransverseDP 10 with inch units give Pitchdia 2.0 and BaseDia
        ' 2.0 × cos 20° ≈ 1.879.
        Dim BaseDia As Double = Pitchdia * Cos(PAs * PI / 180)
        Dim INVPHI As Double = INV(PAs * PI / 180)
        Dim RB1 As Double = BaseDia * (ToothThickness / Pitchdia + INVPHI)
        ' Continuing the example, this is 1.879 × PI / 20 ≈ 0.295.
        Dim TransverseBaseTooth As Double = BaseDia * PI / Teeth
        Dim Teeth2 As Integer = BetweenTeeth
        ' The transverse base pitch is used as is; Cos(BetaB) below brings it to the normal plane.
        Dim BaseHL As Double = TransverseBaseTooth
        ' BaseLead is not scaled for Metric, but NormalDP cancels in the next line. The ArcSin
        ' argument reduces to cos(PAn) × sin(helix angle), so BetaB does not depend on pitch or
        ' units; for example, 20° and 30° give 0.9397 × 0.5 ≈ 0.470. A zero helix angle makes
        ' BaseLead +Infinity under Double division, and the argument then becomes 0 without an
        ' exception.
        Dim BaseLead As Double = PI / (NormalDP * Sin(dblHelicalAngle * PI / 180))
        Dim BetaB As Double = ArcSin((PI * Cos(PAn * PI / 180)) / (NormalDP * BaseLead))
        ' Continuing the example, BetweenTeeth = 3 gives (2 × 0.295 + RB1) × Cos(BetaB).
        ' BetweenTeeth = 1 leaves only RB1 × Cos(BetaB).
        GetSpanMeasurementsHelical = ((Teeth2 - 1) * BaseHL + RB1) * Cos(BetaB)
    End Function

End Module

Partial Module Formulas

    ''' <summary>
    ''' Looks up the reference diameters listed for one module and tooth count. The module picks a
    ''' section and the tooth count picks a row within it. Each row holds one to three whole-number
    ''' diameters in ascending order. A module or tooth count with no row gives a one-element array
    ''' holding 0, so the result is never Nothing and never empty. Because intTeeth is a Short, a
    ''' negative count, zero, or any count below 6 reaches the lookup but matches no row in any
    ''' section.
    ''' </summary>
    Public Function dblDINRefDiaByTeeth(ByVal myModule As Double, ByVal intTeeth As Short) As Integer()
        ' An upper bound of 0 gives a one-element array whose element starts at 0. That 0 is the
        ' no-match result, returned unchanged when no Case assigns anything. Callers must test
        ' element 0 for 0 to detect no match; the array length is at least 1 either way.
        Dim myRefDia(0) As Integer
        ' Rounding to two decimals lets a module that comes out of arithmetic still reach its
        ' section. For example, 0.7500000001 reaches Case 0.75 and 1.9999999998 reaches Case 2.0.
        ' Select Case compares Doubles exactly, so an unrounded value that is a hair off would
        ' fall through to the zero result. Two places cover every section label here; the finest
        ' labels are 0.75, 1.25 and 1.75. A module that rounds to a value with no section, such as
        ' 0.7, 2.25, 7, 9 or 12, returns {0}. Math.Round rounds half to even by default.
        Select Case Math.Round(myModule, 2)
            ' Module 0.5 takes even tooth counts from 10 to 78, with one diameter each. Every row
            ' equals (teeth + 2) × 0.5; for example, (10 + 2) × 0.5 = 6 and (78 + 2) × 0.5 = 40.
            Case 0.5
                ' Each tooth count appears at most once within a section. Select Case runs only
                ' the first matching Case, so a duplicate label added further down would never be
                ' reached. This section lists only even counts, so any odd tooth count returns 0.
                Select Case intTeeth
                    ' Each row in this section writes only element 0 of the one-element array from
                    ' the initial Dim, so no ReDim is needed here. Every row equals teeth ÷ 2 + 1,
                    ' the same as (teeth + 2) × 0.5. The diameters cover each whole number from 6
                    ' to 40 once, with no gaps or repeats. Counts below 10, such as 8, return {0}
                    ' in this section, although 8 teeth do have a row under module 0.6.
                    Case 10
                        myRefDia(0) = 6
                    Case 12
                        myRefDia(0) = 7
                    Case 14
                        myRefDia(0) = 8
                    Case 16
                        myRefDia(0) = 9
                    Case 18
                        myRefDia(0) = 10
                    Case 20
                        myRefDia(0) = 11
                    Case 22
                        myRefDia(0) = 12
                    Case 24
                        myRefDia(0) = 13
                    Case 26
                        myRefDia(0) = 14
                    Case 28
                        myRefDia(0) = 15
                    Case 30
                        myRefDia(0) = 16
                    Case 32
                        myRefDia(0) = 17
                    Case 34
                        myRefDia(0) = 18
                    Case 36
                        myRefDia(0) = 19
                    Case 38
                        myRefDia(0) = 20
                    ' Trace for module 0.5 with 40 teeth: Math.Round leaves 0.5, the outer Select
                    ' picks this section, the inner Select picks this row, and the function
                    ' returns {21}. With 41 teeth the outer step is the same, but no inner Case
                    ' matches, so the untouched {0} is returned.
                    Case 40
                        myRefDia(0) = 21
                    Case 42
                        myRefDia(0) = 22
                    Case 44
                        myRefDia(0) = 23
                    Case 46
                        myRefDia(0) = 24
                    Case 48
                        myRefDia(0) = 25
                    Case 50
                        myRefDia(0) = 26
                    Case 52
                        myRefDia(0) = 27
                    Case 54
                        myRefDia(0) = 28
                    Case 56
                        myRefDia(0) = 29
                    Case 58
                        myRefDia(0) = 30
                    Case 60
                        myRefDia(0) = 31
                    Case 62
                        myRefDia(0) = 32
                    Case 64
                        myRefDia(0) = 33
                    Case 66
                        myRefDia(0) = 34
                    Case 68
                        myRefDia(0) = 35
                    Case 70
                        myRefDia(0) = 36
                    Case 72
                        myRefDia(0) = 37
                    Case 74
                        myRefDia(0) = 38
                    Case 76
                        myRefDia(0) = 39
                    ' This is the last row of the section, so 79, 80 or any larger count at module
                    ' 0.5 finds no Case and returns {0}.
                    Case 78
                        myRefDia(0) = 40
                End Select

            ' Module 0.6 runs from 8 to 78 teeth, with gaps at counts that have no row. The first
            ' row comes from (8 + 2) × 0.6 = 6. Above 64 teeth only 68, 74, 76 and 78 have rows;
            ' for example, (68 + 2) × 0.6 = 42.
            Case 0.6
                ' Each listed diameter is one more than the row above it, from 6 at 8 teeth to 38
                ' at 62 teeth, while the tooth counts step by 1 or 2. Counts skipped between rows,
                ' such as 9, 11, 14 and 16, return {0}. For 9 teeth the product (9 + 2) × 0.6 =
                ' 6.6 falls between the rows for 8 and 10 teeth, and no row is listed for it.
                Select Case intTeeth
                    Case 8
                        myRefDia(0) = 6
                    Case 10
                        myRefDia(0) = 7
                    Case 12
                        myRefDia(0) = 8
                    ' Rows can sit one count apart where the product crosses a whole number
                    ' quickly: (13 + 2) × 0.6 = 9 exactly, one step above the 8 held for 12 teeth.
                    Case 13
                        myRefDia(0) = 9
                    Case 15
                        myRefDia(0) = 10
                    Case 17
                        myRefDia(0) = 11
                    Case 18
                        myRefDia(0) = 12
                    Case 20
                        myRefDia(0) = 13
                    Case 22
                        myRefDia(0) = 14
                    Case 23
                        myRefDia(0) = 15
                    Case 25
                        myRefDia(0) = 16
                    Case 27
                        myRefDia(0) = 17
                    Case 28
                        myRefDia(0) = 18
                    Case 30
                        myRefDia(0) = 19
                    Case 32
                        myRefDia(0) = 20
                    Case 34
                        myRefDia(0) = 21
                    Case 35
                        myRefDia(0) = 22
                    Case 37
                        myRefDia(0) = 23
                    Case 38
                        myRefDia(0) = 24
                    Case 40
                        myRefDia(0) = 25
                    Case 42
                        myRefDia(0) = 26
                    Case 44
                        myRefDia(0) = 27
                    Case 45
                        myRefDia(0) = 28
                    Case 47
                        myRefDia(0) = 29
                    Case 48
                        myRefDia(0) = 30
                    Case 50
                        myRefDia(0) = 31
                    Case 52
                        myRefDia(0) = 32
                    Case 54
                        myRefDia(0) = 33
                    Case 55
                        myRefDia(0) = 34
                    Case 57
                        myRefDia(0) = 35
                    Case 58
                        myRefDia(0) = 36
                    Case 60
                        myRefDia(0) = 37
                    Case 62
                        myRefDia(0) = 38
                    Case 64
                        ' ReDim without Preserve throws away the current array and creates a new
                        ' one of two zeroed elements. It must therefore come before the
                        ' assignments; moving it after them would wipe the value just written. The
                        ' row holds two values because (64 + 2) × 0.6 = 39.6 lies between 39 and
                        ' 40.
                        ReDim myRefDia(1)
                        myRefDia(0) = 39
                        myRefDia(1) = 40
                    ' Above 64 teeth, the counts 65 to 67, 69 to 73, 75 and 77 have no row and
                    ' return {0}. At 74 teeth the product is 45.6 and the row holds 45. At 76
                    ' teeth the product is 46.8 and the row holds 47, so the listed value may lie
                    ' above or below the product.
                    Case 68
                        myRefDia(0) = 42
                    Case 74
                        myRefDia(0) = 45
                    Case 76
                        myRefDia(0) = 47
                    Case 78
                        myRefDia(0) = 48
                End Select

            ' Module 0.75 runs from 6 to 72 teeth, and (6 + 2) × 0.75 = 6 gives the first row.
            ' Where the product has a fraction, the row holds a nearby whole number. For example,
            ' 12 teeth give 10.5 and the row holds 10.
            Case 0.75
                ' Every row in this section holds one diameter, so no Case calls ReDim and the
                ' array keeps the length of 1 set by the initial Dim. From 6 to 52 teeth the
                ' diameters climb by 1 per row, from 6 to 40. Over that range, each count that
                ' leaves 3 when divided by 4 (7, 11, 15 and so on) has no row and returns {0}. For
                ' 7 teeth the product is (7 + 2) × 0.75 = 6.75.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 6
                    Case 8
                        myRefDia(0) = 7
                    Case 9
                        myRefDia(0) = 8
                    Case 10
                        myRefDia(0) = 9
                    Case 12
                        myRefDia(0) = 10
                    Case 13
                        myRefDia(0) = 11
                    Case 14
                        myRefDia(0) = 12
                    Case 16
                        myRefDia(0) = 13
                    Case 17
                        myRefDia(0) = 14
                    Case 18
                        myRefDia(0) = 15
                    Case 20
                        myRefDia(0) = 16
                    Case 21
                        myRefDia(0) = 17
                    Case 22
                        myRefDia(0) = 18
                    Case 24
                        myRefDia(0) = 19
                    Case 25
                        myRefDia(0) = 20
                    Case 26
                        myRefDia(0) = 21
                    Case 28
                        myRefDia(0) = 22
                    Case 29
                        myRefDia(0) = 23
                    Case 30
                        myRefDia(0) = 24
                    Case 32
                        myRefDia(0) = 25
                    Case 33
                        myRefDia(0) = 26
                    Case 34
                        myRefDia(0) = 27
                    Case 36
                        myRefDia(0) = 28
                    Case 37
                        myRefDia(0) = 29
                    Case 38
                        myRefDia(0) = 30
                    Case 40
                        myRefDia(0) = 31
                    Case 41
                        myRefDia(0) = 32
                    Case 42
                        myRefDia(0) = 33
                    Case 44
                        myRefDia(0) = 34
                    Case 45
                        myRefDia(0) = 35
                    Case 46
                        myRefDia(0) = 36
                    Case 48
                        myRefDia(0) = 37
                    Case 49
                        myRefDia(0) = 38
                    Case 50
                        myRefDia(0) = 39
                    Case 52
                        myRefDia(0) = 40
                    ' Past 52 teeth the rows jump to the run 42, 45, 47, 48, 50, 52, 55. The
                    ' products (54 + 2) × 0.75 = 42 and (58 + 2) × 0.75 = 45 match exactly. (60 +
                    ' 2) × 0.75 = 46.5 is listed as 47, and (64 + 2) × 0.75 = 49.5 as 50. Counts
                    ' between these rows, such as 53, 55 to 57 and 70, return {0}.
                    Case 54
                        myRefDia(0) = 42
                    Case 58
                        myRefDia(0) = 45
                    Case 60
                        myRefDia(0) = 47
                    Case 62
                        myRefDia(0) = 48
                    Case 64
                        myRefDia(0) = 50
                    Case 68
                        myRefDia(0) = 52
                    Case 72
                        myRefDia(0) = 55
                End Select

            ' Module 0.8 runs from 6 to 74 teeth. The first row gives (6 + 2) × 0.8 = 6.4 and
            ' holds 6.
            Case 0.8
                ' As in the module 0.75 section, every row here holds one value and no ReDim is
                ' used. From 6 to 48 teeth the diameters cover each whole number from 6 to 40
                ' once, with 20 held by the row shared by 23 and 24 teeth. Counts 9, 14, 19, 29,
                ' 33, 39 and 43 fall between rows and return {0}; for example, (9 + 2) × 0.8 =
                ' 8.8.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 6
                    Case 7
                        myRefDia(0) = 7
                    Case 8
                        myRefDia(0) = 8
                    Case 10
                        myRefDia(0) = 9
                    Case 11
                        myRefDia(0) = 10
                    Case 12
                        myRefDia(0) = 11
                    Case 13
                        myRefDia(0) = 12
                    Case 15
                        myRefDia(0) = 13
                    Case 16
                        myRefDia(0) = 14
                    Case 17
                        myRefDia(0) = 15
                    Case 18
                        myRefDia(0) = 16
                    Case 20
                        myRefDia(0) = 17
                    Case 21
                        myRefDia(0) = 18
                    Case 22
                        myRefDia(0) = 19
                    ' A Case with a list matches when intTeeth equals any listed value, so 23 and
                    ' 24 teeth both return 20. The products are (25) × 0.8 = 20 and (26) × 0.8 =
                    ' 20.8.
                    Case 23, 24
                        myRefDia(0) = 20
                    Case 25
                        myRefDia(0) = 21
                    Case 26
                        myRefDia(0) = 22
                    Case 27
                        myRefDia(0) = 23
                    Case 28
                        myRefDia(0) = 24
                    Case 30
                        myRefDia(0) = 25
                    Case 31
                        myRefDia(0) = 26
                    Case 32
                        myRefDia(0) = 27
                    Case 34
                        myRefDia(0) = 28
                    Case 35
                        myRefDia(0) = 29
                    Case 36
                        myRefDia(0) = 30
                    Case 37
                        myRefDia(0) = 31
                    Case 38
                        myRefDia(0) = 32
                    Case 40
                        myRefDia(0) = 33
                    Case 41
                        myRefDia(0) = 34
                    Case 42
                        myRefDia(0) = 35
                    Case 44
                        myRefDia(0) = 36
                    Case 45
                        myRefDia(0) = 37
                    Case 46
                        myRefDia(0) = 38
                    Case 47
                        myRefDia(0) = 39
                    Case 48
                        myRefDia(0) = 40
                    ' After 48 teeth the rows follow the run 42, 45, 47, 48, 50, 52, 55, 58, 60.
                    ' For 51 teeth, (51 + 2) × 0.8 = 42.4 and the row holds 42. For 66 teeth, (66
                    ' + 2) × 0.8 = 54.4 and the row holds 55, so the listed value is not always
                    ' below the product.
                    Case 51
                        myRefDia(0) = 42
                    Case 55
                        myRefDia(0) = 45
                    Case 57
                        myRefDia(0) = 47
                    Case 58
                        myRefDia(0) = 48
                    Case 60
                        myRefDia(0) = 50
                    Case 64
                        myRefDia(0) = 52
                    Case 66
                        myRefDia(0) = 55
                    Case 70
                        myRefDia(0) = 58
                    ' This is the last row, so 75 or more teeth at module 0.8 return {0}. Here (74
                    ' + 2) × 0.8 = 60.8 and the row holds 60.
                    Case 74
                        myRefDia(0) = 60
                End Select

            ' Module 1 uses the Double literal 1.0#. From 6 to 20 teeth each row equals (teeth +
            ' 2) × 1; for example, 20 teeth give 22.
            Case 1.0#
                ' The label 1.0# is the same Double as 1. A module passed as 1, or as 1.004 (which
                ' rounds to 1.0), lands here. Rows for 6 to 20 teeth need no ReDim. The count 21
                ' has no row and returns {0}, even though the counts on either side of it do.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 8
                    Case 7
                        myRefDia(0) = 9
                    Case 8
                        myRefDia(0) = 10
                    Case 9
                        myRefDia(0) = 11
                    Case 10
                        myRefDia(0) = 12
                    Case 11
                        myRefDia(0) = 13
                    Case 12
                        myRefDia(0) = 14
                    Case 13
                        myRefDia(0) = 15
                    Case 14
                        myRefDia(0) = 16
                    Case 15
                        myRefDia(0) = 17
                    Case 16
                        myRefDia(0) = 18
                    Case 17
                        myRefDia(0) = 19
                    Case 18
                        myRefDia(0) = 20
                    Case 19
                        myRefDia(0) = 21
                    Case 20
                        myRefDia(0) = 22
                    Case 22
                        ' From 22 to 38 teeth, every even count has a two-value row ending at
                        ' teeth + 2. For example, 22 teeth give 23 and 24, and 30 teeth give 31
                        ' and 32.
                        ReDim myRefDia(1)
                        myRefDia(0) = 23
                        myRefDia(1) = 24
                    Case 24
                        ' Each two-value row repeats the same three steps: ReDim to upper bound 1,
                        ' then element 0, then element 1. The smaller value goes first, which
                        ' keeps the row ascending. For 24 teeth, (24 + 2) × 1 = 26 is element 1,
                        ' after 25.
                        ReDim myRefDia(1)
                        myRefDia(0) = 25
                        myRefDia(1) = 26
                    Case 26
                        ReDim myRefDia(1)
                        myRefDia(0) = 27
                        myRefDia(1) = 28
                    Case 28
                        ReDim myRefDia(1)
                        myRefDia(0) = 29
                        myRefDia(1) = 30
                    Case 30
                        ReDim myRefDia(1)
                        myRefDia(0) = 31
                        myRefDia(1) = 32
                    Case 32
                        ReDim myRefDia(1)
                        myRefDia(0) = 33
                        myRefDia(1) = 34
                    Case 34
                        ReDim myRefDia(1)
                        myRefDia(0) = 35
                        myRefDia(1) = 36
                    Case 36
                        ReDim myRefDia(1)
                        myRefDia(0) = 37
                        myRefDia(1) = 38
                    Case 38
                        ReDim myRefDia(1)
                        myRefDia(0) = 39
                        myRefDia(1) = 40
                    Case 40
                        ' At 40 teeth the two-value pattern stops, and the single value is (40 +
                        ' 2) × 1 = 42.
                        myRefDia(0) = 42
                    ' Counts 41 to 43 have no row. For 44 teeth the product (44 + 2) × 1 = 46 is
                    ' held as 45, and 46 teeth give 48, held with 47 in a two-value row. From 48
                    ' teeth on, each row equals (teeth + 2) × 1 except 54 teeth, where 56 is
                    ' listed as 55.
                    Case 44
                        myRefDia(0) = 45
                    Case 46
                        ReDim myRefDia(1)
                        myRefDia(0) = 47
                        myRefDia(1) = 48
                    Case 48
                        myRefDia(0) = 50
                    Case 50
                        myRefDia(0) = 52
                    Case 54
                        myRefDia(0) = 55
                    Case 56
                        myRefDia(0) = 58
                    Case 58
                        ' This is the last row of module 1. Counts of 59 or more, and counts such
                        ' as 52 or 57 that sit between rows, return {0}.
                        myRefDia(0) = 60
                End Select

            ' Module 1.25 runs from 6 to 62 teeth, and (6 + 2) × 1.25 = 10 gives the first row.
            ' Two-value rows end at the product. For example, 10 teeth give 15 and the row holds
            ' 14 and 15; 30 teeth give 40 and the row holds 39 and 40.
            Case 1.25
                ' Up to 30 teeth, each single-value row holds the whole-number part of (teeth + 2)
                ' × 1.25. For example, 13 teeth give 18.75, held as 18. The two-value rows at 10,
                ' 18, 22, 26 and 30 teeth are counts where the product is whole, giving 15, 25,
                ' 30, 35 and 40.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 10
                    Case 7
                        myRefDia(0) = 11
                    Case 8
                        myRefDia(0) = 12
                    Case 9
                        myRefDia(0) = 13
                    Case 10
                        ReDim myRefDia(1)
                        myRefDia(0) = 14
                        myRefDia(1) = 15
                    Case 11
                        myRefDia(0) = 16
                    Case 12
                        myRefDia(0) = 17
                    Case 13
                        myRefDia(0) = 18
                    ' Here (14 + 2) × 1.25 = 20 is whole, yet the row has only one value. The
                    ' diameter 19 appears in no row of this section, because the 13-tooth row
                    ' holds 18 and this row holds 20.
                    Case 14
                        myRefDia(0) = 20
                    Case 15
                        myRefDia(0) = 21
                    Case 16
                        myRefDia(0) = 22
                    Case 17
                        myRefDia(0) = 23
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 24
                        myRefDia(1) = 25
                    Case 19
                        myRefDia(0) = 26
                    Case 20
                        myRefDia(0) = 27
                    Case 21
                        myRefDia(0) = 28
                    Case 22
                        ReDim myRefDia(1)
                        myRefDia(0) = 29
                        myRefDia(1) = 30
                    Case 23
                        myRefDia(0) = 31
                    Case 24
                        myRefDia(0) = 32
                    Case 25
                        myRefDia(0) = 33
                    Case 26
                        ReDim myRefDia(1)
                        myRefDia(0) = 34
                        myRefDia(1) = 35
                    Case 27
                        myRefDia(0) = 36
                    Case 28
                        myRefDia(0) = 37
                    Case 29
                        myRefDia(0) = 38
                    Case 30
                        ReDim myRefDia(1)
                        myRefDia(0) = 39
                        myRefDia(1) = 40
                    ' 31 teeth has no row and returns {0}. From 32 teeth on, the rows follow the
                    ' run 42, 45, 47, 48 and so on up to 80. (32 + 2) × 1.25 = 42.5 is held as 42,
                    ' but (60 + 2) × 1.25 = 77.5 is held as 78.
                    Case 32
                        myRefDia(0) = 42
                    Case 34
                        myRefDia(0) = 45
                    Case 36
                        myRefDia(0) = 47
                    Case 37
                        myRefDia(0) = 48
                    Case 38
                        myRefDia(0) = 50
                    Case 40
                        myRefDia(0) = 52
                    Case 42
                        myRefDia(0) = 55
                    Case 45
                        myRefDia(0) = 58
                    Case 46
                        myRefDia(0) = 60
                    Case 48
                        myRefDia(0) = 62
                    Case 50
                        myRefDia(0) = 65
                    Case 53
                        myRefDia(0) = 68
                    Case 54
                        myRefDia(0) = 70
                    Case 56
                        myRefDia(0) = 72
                    Case 58
                        myRefDia(0) = 75
                    Case 60
                        myRefDia(0) = 78
                    ' This is the last row, and (62 + 2) × 1.25 = 80 exactly. Counts of 63 and
                    ' above, and gaps such as 33, 35, 39, 41, 43 and 44, return {0}.
                    Case 62
                        myRefDia(0) = 80

                End Select

            ' Module 1.5 runs from 6 to 72 teeth. Up to 24 teeth, one-value rows alternate with
            ' two-value rows. For example, (8 + 2) × 1.5 = 15 is listed with 14, and (12 + 2) ×
            ' 1.5 = 21 with 20.
            Case 1.5
                ' For odd counts up to 23 the product ends in .5, and the single row holds the
                ' whole number below it; for example, (13 + 2) × 1.5 = 22.5 gives 22. For even
                ' counts from 8 to 24 the product is whole, and the row holds it together with the
                ' number just below. So 10 teeth give 18, and the row holds 17 and 18. Only 6
                ' teeth, with product 12, keep a single value among the even counts up to 24.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 12
                    Case 7
                        myRefDia(0) = 13
                    Case 8
                        ReDim myRefDia(1)
                        myRefDia(0) = 14
                        myRefDia(1) = 15
                    Case 9
                        myRefDia(0) = 16
                    Case 10
                        ReDim myRefDia(1)
                        myRefDia(0) = 17
                        myRefDia(1) = 18
                    Case 11
                        myRefDia(0) = 19
                    Case 12
                        ReDim myRefDia(1)
                        myRefDia(0) = 20
                        myRefDia(1) = 21
                    Case 13
                        myRefDia(0) = 22
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 23
                        myRefDia(1) = 24
                    Case 15
                        myRefDia(0) = 25
                    Case 16
                        ReDim myRefDia(1)
                        myRefDia(0) = 26
                        myRefDia(1) = 27
                    Case 17
                        myRefDia(0) = 28
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 29
                        myRefDia(1) = 30
                    Case 19
                        myRefDia(0) = 31
                    Case 20
                        ReDim myRefDia(1)
                        myRefDia(0) = 32
                        myRefDia(1) = 33
                    Case 21
                        myRefDia(0) = 34
                    Case 22
                        ReDim myRefDia(1)
                        myRefDia(0) = 35
                        myRefDia(1) = 36
                    Case 23
                        myRefDia(0) = 37
                    Case 24
                        ReDim myRefDia(1)
                        myRefDia(0) = 38
                        myRefDia(1) = 39
                    ' From 25 teeth the two-value pattern stops, except at 30 and 64 teeth. (25 +
                    ' 2) × 1.5 = 40.5 is held as 40, and (26 + 2) × 1.5 = 42 exactly. Counts 27,
                    ' 29 and 31 have no row and return {0}.
                    Case 25
                        myRefDia(0) = 40
                    Case 26
                        myRefDia(0) = 42
                    Case 28
                        myRefDia(0) = 45
                    Case 30
                        ReDim myRefDia(1)
                        myRefDia(0) = 47
                        myRefDia(1) = 48
                    ' For 32 teeth, (32 + 2) × 1.5 = 51, yet the row holds 50. From here to 62
                    ' teeth, the values follow the run 50, 52, 55, 58, 60, 62, 65 and so on, and
                    ' each sits at or below the product. For example, (40 + 2) × 1.5 = 63 is held
                    ' as 62.
                    Case 32
                        myRefDia(0) = 50
                    Case 33
                        myRefDia(0) = 52
                    Case 35
                        myRefDia(0) = 55
                    Case 37
                        myRefDia(0) = 58
                    Case 38
                        myRefDia(0) = 60
                    Case 40
                        myRefDia(0) = 62
                    Case 42
                        myRefDia(0) = 65
                    Case 44
                        myRefDia(0) = 68
                    Case 45
                        myRefDia(0) = 70
                    Case 46
                        myRefDia(0) = 72
                    Case 48
                        myRefDia(0) = 75
                    Case 50
                        myRefDia(0) = 78
                    Case 52
                        myRefDia(0) = 80
                    Case 53
                        myRefDia(0) = 82
                    Case 55
                        myRefDia(0) = 85
                    Case 57
                        myRefDia(0) = 88
                    Case 58
                        myRefDia(0) = 90
                    Case 60
                        myRefDia(0) = 92
                    Case 62
                        myRefDia(0) = 95
                    Case 64
                        ' Here (64 + 2) × 1.5 = 99 lies between the two listed values, 98 and 100.
                        ReDim myRefDia(1)
                        myRefDia(0) = 98
                        myRefDia(1) = 100
                    Case 68
                        myRefDia(0) = 105
                    ' This is the last row: (72 + 2) × 1.5 = 111 is held as 110. Counts above 72,
                    ' and gaps such as 70 and 71, return {0}.
                    Case 72
                        myRefDia(0) = 110
                End Select

            ' Module 1.75 runs from 6 to 67 teeth, and (6 + 2) × 1.75 = 14 is listed with 13. Its
            ' last two rows each cover two tooth counts.
            Case 1.75
                ' Across the rows for 6 to 21 teeth, every whole number from 13 to 40 appears
                ' exactly once, split over one-value and two-value rows. The single-value rows are
                ' at 7, 11, 15 and 19 teeth, where the product ends in .75; for example, (11 + 2)
                ' × 1.75 = 22.75 is held as 22. Every other count in that range holds two
                ' consecutive values.
                Select Case intTeeth
                    Case 6
                        ReDim myRefDia(1)
                        myRefDia(0) = 13
                        myRefDia(1) = 14
                    Case 7
                        myRefDia(0) = 15
                    Case 8
                        ReDim myRefDia(1)
                        myRefDia(0) = 16
                        myRefDia(1) = 17
                    Case 9
                        ReDim myRefDia(1)
                        myRefDia(0) = 18
                        myRefDia(1) = 19
                    Case 10
                        ReDim myRefDia(1)
                        myRefDia(0) = 20
                        myRefDia(1) = 21
                    Case 11
                        myRefDia(0) = 22
                    Case 12
                        ReDim myRefDia(1)
                        myRefDia(0) = 23
                        myRefDia(1) = 24
                    Case 13
                        ReDim myRefDia(1)
                        myRefDia(0) = 25
                        myRefDia(1) = 26
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 27
                        myRefDia(1) = 28
                    Case 15
                        myRefDia(0) = 29
                    Case 16
                        ReDim myRefDia(1)
                        myRefDia(0) = 30
                        myRefDia(1) = 31
                    Case 17
                        ReDim myRefDia(1)
                        myRefDia(0) = 32
                        myRefDia(1) = 33
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 34
                        myRefDia(1) = 35
                    Case 19
                        myRefDia(0) = 36
                    Case 20
                        ReDim myRefDia(1)
                        myRefDia(0) = 37
                        myRefDia(1) = 38
                    Case 21
                        ReDim myRefDia(1)
                        myRefDia(0) = 39
                        myRefDia(1) = 40
                    Case 22
                        ' 23 teeth has no row, since (23 + 2) × 1.75 = 43.75. From 22 teeth on,
                        ' the rows follow the run 42, 45, 47, 48, 50 and so on up to 120, one
                        ' value per row. A caller reading only element 0 therefore sees the whole
                        ' row here.
                        myRefDia(0) = 42
                    Case 24
                        myRefDia(0) = 45
                    Case 25
                        myRefDia(0) = 47
                    Case 26
                        myRefDia(0) = 48
                    Case 27
                        myRefDia(0) = 50
                    Case 28
                        myRefDia(0) = 52
                    Case 30
                        myRefDia(0) = 55
                    Case 32
                        myRefDia(0) = 58
                    Case 33
                        myRefDia(0) = 60
                    Case 34
                        myRefDia(0) = 62
                    Case 36
                        myRefDia(0) = 65
                    Case 37
                        myRefDia(0) = 68
                    Case 38
                        myRefDia(0) = 70
                    Case 40
                        myRefDia(0) = 72
                    Case 41
                        myRefDia(0) = 75
                    Case 43
                        myRefDia(0) = 78
                    Case 44
                        myRefDia(0) = 80
                    Case 45
                        myRefDia(0) = 82
                    Case 47
                        myRefDia(0) = 85
                    Case 49
                        myRefDia(0) = 88
                    Case 50
                        myRefDia(0) = 90
                    Case 51
                        myRefDia(0) = 92
                    Case 53
                        myRefDia(0) = 95
                    Case 54
                        myRefDia(0) = 98
                    Case 56
                        myRefDia(0) = 100
                    ' Here (58 + 2) × 1.75 = 105 exactly. The counts 59 and 62 to 65 sit between
                    ' rows and return {0}, as do earlier gaps such as 29, 42 and 57.
                    Case 58
                        myRefDia(0) = 105
                    ' Both 60 and 61 teeth return 110; the products are 62 × 1.75 = 108.5 and 63 ×
                    ' 1.75 = 110.25.
                    Case 60, 61
                        myRefDia(0) = 110
                    ' Both 66 and 67 teeth return 120; the products are 68 × 1.75 = 119 and 69 ×
                    ' 1.75 = 120.75.
                    Case 66, 67
                        myRefDia(0) = 120
                End Select

            ' Module 2 runs from 6 to 74 teeth. The first row holds 15 and 16, where (6 + 2) × 2 =
            ' 16; 8 teeth give exactly 20.
            Case 2.0
                ' Every two-value row in this section ends at the product (teeth + 2) × 2, and its
                ' first value is 1 or 2 smaller. For example, 7 teeth give 18 with 17, and 24
                ' teeth give 52 with 50. Many counts have no row and return {0}, for example 10,
                ' 15, 19 and 23.
                Select Case intTeeth
                    Case 6
                        ReDim myRefDia(1)
                        myRefDia(0) = 15
                        myRefDia(1) = 16
                    Case 7
                        ReDim myRefDia(1)
                        myRefDia(0) = 17
                        myRefDia(1) = 18
                    Case 8
                        ' (8 + 2) × 2 = 20 exactly, and 9 teeth give 22, also exact. Then 11 teeth
                        ' give 26 but the row holds 25, and 12 teeth give 28 exactly.
                        myRefDia(0) = 20
                    Case 9
                        myRefDia(0) = 22
                    Case 11
                        myRefDia(0) = 25
                    Case 12
                        myRefDia(0) = 28
                    Case 13
                        myRefDia(0) = 30
                    ' Neighbouring rows can share a diameter: both 13 and 14 teeth return 30.
                    ' Going from a diameter back to a tooth count is therefore not unique. Editing
                    ' one row does not change its neighbour.
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 30
                        myRefDia(1) = 32
                    Case 16
                        myRefDia(0) = 35
                    Case 17
                        myRefDia(0) = 37
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 38
                        myRefDia(1) = 40
                    Case 20
                        myRefDia(0) = 42
                    Case 21
                        myRefDia(0) = 45
                    Case 22
                        ReDim myRefDia(1)
                        myRefDia(0) = 47
                        myRefDia(1) = 48
                    Case 24
                        ReDim myRefDia(1)
                        myRefDia(0) = 50
                        myRefDia(1) = 52
                    Case 26
                        myRefDia(0) = 55
                    Case 28
                        ReDim myRefDia(1)
                        myRefDia(0) = 58
                        myRefDia(1) = 60
                    Case 30
                        myRefDia(0) = 62
                    Case 31
                        myRefDia(0) = 65
                    Case 32
                        myRefDia(0) = 68
                    Case 34
                        ReDim myRefDia(1)
                        myRefDia(0) = 70
                        myRefDia(1) = 72
                    Case 36
                        myRefDia(0) = 75
                    Case 38
                        ReDim myRefDia(1)
                        myRefDia(0) = 78
                        myRefDia(1) = 80
                    Case 40
                        myRefDia(0) = 82
                    Case 41
                        myRefDia(0) = 85
                    Case 42
                        myRefDia(0) = 88
                    Case 44
                        ReDim myRefDia(1)
                        myRefDia(0) = 90
                        myRefDia(1) = 92
                    Case 46
                        myRefDia(0) = 95
                    Case 48
                        ReDim myRefDia(1)
                        myRefDia(0) = 98
                        myRefDia(1) = 100
                    ' From 51 teeth the rows thin out to 105, 110, 120, 130, 140 and 150. Counts
                    ' between them, such as 52, 60 or 70, return {0}. (58 + 2) × 2 = 120 and (68 +
                    ' 2) × 2 = 140 are exact, while (74 + 2) × 2 = 152 is held as 150.
                    Case 51
                        myRefDia(0) = 105
                    Case 54
                        myRefDia(0) = 110
                    Case 58
                        myRefDia(0) = 120
                    Case 64
                        myRefDia(0) = 130
                    Case 68
                        myRefDia(0) = 140
                    Case 74
                        myRefDia(0) = 150
                End Select

            ' Module 2.5 runs from 6 to 58 teeth, and (6 + 2) × 2.5 = 20 gives the first row. For
            ' 10 teeth the product is 30, listed with 28.
            Case 2.5
                ' Each odd count from 7 to 35 that has a row gives a product ending in .5, and the
                ' row holds the whole number below it; for example, (13 + 2) × 2.5 = 37.5 gives
                ' 37. Two-value rows come every 4 counts from 10 to 38 and end at the whole
                ' product, so 26 teeth give 70, held with 68. The counts 9, 21, 25, 29, 33 and 37
                ' have no row and return {0}.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 20
                    Case 7
                        myRefDia(0) = 22
                    Case 8
                        myRefDia(0) = 25
                    Case 10
                        ReDim myRefDia(1)
                        myRefDia(0) = 28
                        myRefDia(1) = 30
                    Case 11
                        myRefDia(0) = 32
                    Case 12
                        myRefDia(0) = 35
                    Case 13
                        myRefDia(0) = 37
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 38
                        myRefDia(1) = 40
                    Case 15
                        myRefDia(0) = 42
                    Case 16
                        myRefDia(0) = 45
                    Case 17
                        myRefDia(0) = 47
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 48
                        myRefDia(1) = 50
                    Case 19
                        myRefDia(0) = 52
                    Case 20
                        myRefDia(0) = 55
                    Case 22
                        ReDim myRefDia(1)
                        myRefDia(0) = 58
                        myRefDia(1) = 60
                    Case 23
                        myRefDia(0) = 62
                    Case 24
                        myRefDia(0) = 65
                    Case 26
                        ReDim myRefDia(1)
                        myRefDia(0) = 68
                        myRefDia(1) = 70
                    Case 27
                        myRefDia(0) = 72
                    Case 28
                        myRefDia(0) = 75
                    Case 30
                        ReDim myRefDia(1)
                        myRefDia(0) = 78
                        myRefDia(1) = 80
                    Case 31
                        myRefDia(0) = 82
                    Case 32
                        myRefDia(0) = 85
                    Case 34
                        ReDim myRefDia(1)
                        myRefDia(0) = 88
                        myRefDia(1) = 90
                    Case 35
                        myRefDia(0) = 92
                    Case 36
                        myRefDia(0) = 95
                    Case 38
                        ReDim myRefDia(1)
                        myRefDia(0) = 98
                        myRefDia(1) = 100
                    ' From 40 teeth on, every row equals (teeth + 2) × 2.5 exactly: 40 teeth give
                    ' 105, 46 give 120 and 58 give 150. Counts in between, such as 41, 44 or 56,
                    ' return {0}.
                    Case 40
                        myRefDia(0) = 105
                    Case 42
                        myRefDia(0) = 110
                    Case 46
                        myRefDia(0) = 120
                    Case 50
                        myRefDia(0) = 130
                    Case 54
                        myRefDia(0) = 140
                    Case 58
                        myRefDia(0) = 150
                End Select

            ' Module 3 runs from 6 to 69 teeth. The integer label 3 is widened to Double for the
            ' comparison, so only a rounded module of exactly 3 matches. For 8 teeth, (8 + 2) × 3
            ' = 30 is listed with 28.
            Case 3
                ' Every single-value row here lies at or below the product, and every two-value
                ' row ends at it. For 6 teeth, (6 + 2) × 3 = 24 is held as 22. For 24 teeth, 78 is
                ' held with 75. Counts 23 and 33 have no row, although the counts on either side
                ' of each do.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 22
                    Case 7
                        myRefDia(0) = 25
                    Case 8
                        ReDim myRefDia(1)
                        myRefDia(0) = 28
                        myRefDia(1) = 30
                    Case 9
                        myRefDia(0) = 32
                    Case 10
                        myRefDia(0) = 35
                    Case 11
                        myRefDia(0) = 38
                    Case 12
                        ReDim myRefDia(1)
                        myRefDia(0) = 40
                        myRefDia(1) = 42
                    Case 13
                        myRefDia(0) = 45
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 47
                        myRefDia(1) = 48
                    Case 15
                        myRefDia(0) = 50
                    Case 16
                        myRefDia(0) = 52
                    Case 17
                        myRefDia(0) = 55
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 58
                        myRefDia(1) = 60
                    Case 19
                        myRefDia(0) = 62
                    Case 20
                        myRefDia(0) = 65
                    Case 21
                        myRefDia(0) = 68
                    Case 22
                        ReDim myRefDia(1)
                        myRefDia(0) = 70
                        myRefDia(1) = 72
                    Case 24
                        ReDim myRefDia(1)
                        myRefDia(0) = 75
                        myRefDia(1) = 78
                    Case 25
                        myRefDia(0) = 80
                    Case 26
                        myRefDia(0) = 82
                    Case 27
                        myRefDia(0) = 85
                    Case 28
                        ReDim myRefDia(1)
                        myRefDia(0) = 88
                        myRefDia(1) = 90
                    Case 29
                        myRefDia(0) = 92
                    Case 30
                        myRefDia(0) = 95
                    Case 31
                        myRefDia(0) = 98
                    Case 32
                        myRefDia(0) = 100
                    Case 34
                        myRefDia(0) = 105
                    Case 35
                        myRefDia(0) = 110
                    ' From 34 teeth the rows run 105, 110, 120, 130 and so on up to 210, each at
                    ' or below the product; for example, (42 + 2) × 3 = 132 is held as 130. Counts
                    ' between rows, such as 36, 37 or 60, return {0}.
                    Case 38
                        myRefDia(0) = 120
                    Case 42
                        myRefDia(0) = 130
                    Case 45
                        myRefDia(0) = 140
                    Case 48
                        myRefDia(0) = 150
                    Case 52
                        myRefDia(0) = 160
                    Case 55
                        myRefDia(0) = 170
                    Case 58
                        myRefDia(0) = 180
                    Case 62
                        myRefDia(0) = 190
                    Case 65
                        myRefDia(0) = 200
                    ' Both 68 and 69 teeth return 210, the last row of the module 3 section.
                    Case 68, 69
                        myRefDia(0) = 210
                End Select

            ' Module 4 runs from 6 to 51 teeth and is the first section with three-value rows. Its
            ' first row is (6 + 2) × 4 = 32.
            Case 4
                ' Multi-value rows occur only up to 22 teeth. From 23 teeth on, each row holds one
                ' value at or below the product; for example, (31 + 2) × 4 = 132 is held as 130.
                ' Counts 27, 29, 30 and 32 have no row and return {0}.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 32
                    Case 7
                        myRefDia(0) = 35
                    Case 8
                        ' Rows with three diameters need an upper bound of 2. The returned length
                        ' is set by the last ReDim run, so this line alone fixes how many values
                        ' the row returns. Here (8 + 2) × 4 = 40, and the row also lists the
                        ' smaller values 37 and 38.
                        ReDim myRefDia(2)
                        myRefDia(0) = 37
                        myRefDia(1) = 38
                        myRefDia(2) = 40
                    Case 9
                        myRefDia(0) = 42
                    Case 10
                        ReDim myRefDia(2)
                        myRefDia(0) = 45
                        myRefDia(1) = 47
                        myRefDia(2) = 48
                    ' For 11 teeth, (11 + 2) × 4 = 52 is held with 50 in a two-value row, so
                    ' multi-value rows in this section vary in length. The ReDim bound has to
                    ' match the assignments beneath it. A bound one too large would leave a
                    ' trailing 0 in the returned row. A bound one too small would make the last
                    ' assignment throw IndexOutOfRangeException.
                    Case 11
                        ReDim myRefDia(1)
                        myRefDia(0) = 50
                        myRefDia(1) = 52
                    Case 12
                        myRefDia(0) = 55
                    Case 13
                        ReDim myRefDia(1)
                        myRefDia(0) = 58
                        myRefDia(1) = 60
                    ' The value 60 also appears in the row for 13 teeth. Likewise, 68 appears in
                    ' both the 15- and 16-tooth rows, so the same diameter can come from adjacent
                    ' counts.
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 60
                        myRefDia(1) = 62
                    Case 15
                        ReDim myRefDia(1)
                        myRefDia(0) = 65
                        myRefDia(1) = 68
                    Case 16
                        ReDim myRefDia(2)
                        myRefDia(0) = 68
                        myRefDia(1) = 70
                        myRefDia(2) = 72
                    Case 17
                        myRefDia(0) = 75
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 78
                        myRefDia(1) = 80
                    Case 19
                        myRefDia(0) = 82
                    Case 20
                        ReDim myRefDia(1)
                        myRefDia(0) = 85
                        myRefDia(1) = 88
                    Case 21
                        myRefDia(0) = 90
                    ' Here (22 + 2) × 4 = 96 lies above both listed values, 92 and 95. This is the
                    ' last multi-value row of the module 4 section.
                    Case 22
                        ReDim myRefDia(1)
                        myRefDia(0) = 92
                        myRefDia(1) = 95
                    Case 23
                        myRefDia(0) = 98
                    Case 24
                        myRefDia(0) = 100
                    Case 25
                        myRefDia(0) = 105
                    Case 26
                        myRefDia(0) = 110
                    Case 28
                        myRefDia(0) = 120
                    Case 31
                        myRefDia(0) = 130
                    Case 34
                        myRefDia(0) = 140
                    Case 36
                        myRefDia(0) = 150
                    Case 38
                        myRefDia(0) = 160
                    Case 41
                        myRefDia(0) = 170
                    Case 44
                        myRefDia(0) = 180
                    Case 46
                        myRefDia(0) = 190
                    Case 48
                        myRefDia(0) = 200
                    Case 51
                        myRefDia(0) = 210
                End Select

            ' Module 5 runs from 6 to 62 teeth, and (6 + 2) × 5 = 40 gives the first row. Up to 18
            ' teeth most rows hold two or three values.
            Case 5
                ' Every row from 7 to 16 teeth except 8 ends with (teeth + 2) × 5; for example, 7
                ' teeth give 45 and 9 teeth give 55. For 8 teeth the product is 50, but the row
                ' holds 47 and 48. The row for 17 teeth holds 92, below the product 95.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 40
                    Case 7
                        ReDim myRefDia(1)
                        myRefDia(0) = 42
                        myRefDia(1) = 45
                    Case 8
                        ReDim myRefDia(1)
                        myRefDia(0) = 47
                        myRefDia(1) = 48
                    Case 9
                        ReDim myRefDia(2)
                        myRefDia(0) = 50
                        myRefDia(1) = 52
                        myRefDia(2) = 55
                    Case 10
                        ReDim myRefDia(1)
                        myRefDia(0) = 58
                        myRefDia(1) = 60
                    Case 11
                        ReDim myRefDia(1)
                        myRefDia(0) = 62
                        myRefDia(1) = 65
                    Case 12
                        ReDim myRefDia(1)
                        myRefDia(0) = 68
                        myRefDia(1) = 70
                    Case 13
                        ReDim myRefDia(1)
                        myRefDia(0) = 72
                        myRefDia(1) = 75
                    ' The value 75 is shared with the row for 13 teeth, so a diameter in this
                    ' section can map to two tooth counts.
                    Case 14
                        ReDim myRefDia(2)
                        myRefDia(0) = 75
                        myRefDia(1) = 78
                        myRefDia(2) = 80
                    Case 15
                        ReDim myRefDia(1)
                        myRefDia(0) = 82
                        myRefDia(1) = 85
                    Case 16
                        ' (16 + 2) × 5 = 90 ends this three-value row. Its first value, 85,
                        ' repeats the last value of the 15-tooth row, so these neighbouring rows
                        ' overlap by one diameter.
                        ReDim myRefDia(2)
                        myRefDia(0) = 85
                        myRefDia(1) = 88
                        myRefDia(2) = 90
                    Case 17
                        myRefDia(0) = 92
                    Case 18
                        ReDim myRefDia(2)
                        myRefDia(0) = 95
                        myRefDia(1) = 98
                        myRefDia(2) = 100
                    ' 19 teeth has no row. From 20 teeth upward, each row's last value equals
                    ' (teeth + 2) × 5: 20 teeth give 110, 22 give 120 and 62 give 320.
                    Case 20
                        ReDim myRefDia(1)
                        myRefDia(0) = 105
                        myRefDia(1) = 110
                    Case 22
                        myRefDia(0) = 120
                    Case 24
                        myRefDia(0) = 130
                    Case 26
                        myRefDia(0) = 140
                    Case 28
                        myRefDia(0) = 150
                    Case 30
                        myRefDia(0) = 160
                    Case 32
                        myRefDia(0) = 170
                    Case 34
                        myRefDia(0) = 180
                    Case 36
                        myRefDia(0) = 190
                    Case 38
                        myRefDia(0) = 200
                    Case 40
                        myRefDia(0) = 210
                    Case 42
                        myRefDia(0) = 220
                    ' 44 teeth has no row, though (44 + 2) × 5 = 230 lies between 220 and 240. The
                    ' counts 52, 56 and 60 likewise return {0}.
                    Case 46
                        myRefDia(0) = 240
                    Case 48
                        myRefDia(0) = 250
                    Case 50
                        myRefDia(0) = 260
                    Case 54
                        myRefDia(0) = 280
                    Case 58
                        myRefDia(0) = 300
                    Case 62
                        myRefDia(0) = 320
                End Select

            ' Module 6 runs from 6 to 82 teeth. 82 is the largest tooth count anywhere in the
            ' table and returns 500. The first row is (6 + 2) × 6 = 48.
            Case 6
                ' Multi-value rows run from 7 to 15 teeth, with three values at 8, 10, 12, 13 and
                ' 14. The product ends the row at 8 teeth (60), 10 (72), 11 (78) and 13 (90). At
                ' 7, 9, 12, 14 and 15 teeth every listed value lies below it; for example, (12 +
                ' 2) × 6 = 84 against 78, 80 and 82.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 48
                    Case 7
                        ReDim myRefDia(1)
                        myRefDia(0) = 50
                        myRefDia(1) = 52
                    Case 8
                        ReDim myRefDia(2)
                        myRefDia(0) = 55
                        myRefDia(1) = 58
                        myRefDia(2) = 60
                    Case 9
                        ReDim myRefDia(1)
                        myRefDia(0) = 62
                        myRefDia(1) = 65
                    Case 10
                        ReDim myRefDia(2)
                        myRefDia(0) = 68
                        myRefDia(1) = 70
                        myRefDia(2) = 72
                    Case 11
                        ReDim myRefDia(1)
                        myRefDia(0) = 75
                        myRefDia(1) = 78
                    ' The value 78 is shared with the row for 11 teeth, and 90 is later shared
                    ' between 13 and 14 teeth.
                    Case 12
                        ReDim myRefDia(2)
                        myRefDia(0) = 78
                        myRefDia(1) = 80
                        myRefDia(2) = 82
                    Case 13
                        ReDim myRefDia(2)
                        myRefDia(0) = 85
                        myRefDia(1) = 88
                        myRefDia(2) = 90
                    Case 14
                        ReDim myRefDia(2)
                        myRefDia(0) = 90
                        myRefDia(1) = 92
                        myRefDia(2) = 95
                    Case 15
                        ReDim myRefDia(1)
                        myRefDia(0) = 98
                        myRefDia(1) = 100
                    Case 16
                        ' From 16 teeth on, each row holds one value at or below the product. (16
                        ' + 2) × 6 = 108 is held as 105, and (18 + 2) × 6 = 120 exactly. Counts
                        ' without rows, such as 19, 21 and 23, return {0}.
                        myRefDia(0) = 105
                    Case 17
                        myRefDia(0) = 110
                    Case 18
                        myRefDia(0) = 120
                    Case 20
                        myRefDia(0) = 130
                    Case 22
                        myRefDia(0) = 140
                    Case 24
                        myRefDia(0) = 150
                    Case 25
                        myRefDia(0) = 160
                    Case 27
                        myRefDia(0) = 170
                    Case 28
                        myRefDia(0) = 180
                    Case 30
                        myRefDia(0) = 190
                    Case 32
                        myRefDia(0) = 200
                    Case 34
                        myRefDia(0) = 210
                    Case 35
                        myRefDia(0) = 220
                    Case 38
                        myRefDia(0) = 240
                    Case 40
                        myRefDia(0) = 250
                    Case 42
                        myRefDia(0) = 260
                    Case 45
                        myRefDia(0) = 280
                    Case 48
                        myRefDia(0) = 300
                    Case 52
                        myRefDia(0) = 320
                    Case 55
                        myRefDia(0) = 340
                    Case 58
                        myRefDia(0) = 360
                    Case 62
                        myRefDia(0) = 380
                    Case 65
                        myRefDia(0) = 400
                    Case 68
                        myRefDia(0) = 420
                    Case 72
                        myRefDia(0) = 440
                    ' 74 and 75 teeth differ by one count, and their rows differ by 10. (74 + 2) ×
                    ' 6 = 456 is held as 450, and (75 + 2) × 6 = 462 as 460.
                    Case 74
                        myRefDia(0) = 450
                    Case 75
                        myRefDia(0) = 460
                    Case 78
                        myRefDia(0) = 480
                    Case 82
                        myRefDia(0) = 500
                End Select

            ' Module 8 runs from 6 to 61 teeth. Its two-value rows are 5 apart, such as 65 and 70
            ' for 7 teeth.
            Case 8
                ' Every value listed in this section is at or below (teeth + 2) × 8; for 6 teeth
                ' the product is 64 and the row holds 60. Among the two-value rows, only the one
                ' for 8 teeth ends on the product itself, 80.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 60
                    Case 7
                        ReDim myRefDia(1)
                        myRefDia(0) = 65
                        myRefDia(1) = 70
                    Case 8
                        ReDim myRefDia(1)
                        myRefDia(0) = 75
                        myRefDia(1) = 80
                    Case 9
                        myRefDia(0) = 85
                    Case 10
                        ReDim myRefDia(1)
                        myRefDia(0) = 90
                        myRefDia(1) = 95
                    Case 11
                        myRefDia(0) = 100
                    Case 12
                        ReDim myRefDia(1)
                        myRefDia(0) = 105
                        myRefDia(1) = 110
                    ' Both 13 and 14 teeth return the single value 120.
                    Case 13, 14
                        myRefDia(0) = 120
                    ' From 15 teeth on, each row holds one value. Exact products occur only at 18
                    ' teeth (160), 28 (240), 38 (320), 48 (400) and 58 (480); every other row lies
                    ' below its product, as with (15 + 2) × 8 = 136 held as 130.
                    Case 15
                        myRefDia(0) = 130
                    Case 16
                        myRefDia(0) = 140
                    Case 17
                        myRefDia(0) = 150
                    Case 18
                        myRefDia(0) = 160
                    Case 20
                        myRefDia(0) = 170
                    Case 21
                        myRefDia(0) = 180
                    Case 22
                        myRefDia(0) = 190
                    Case 24
                        myRefDia(0) = 200
                    Case 25
                        myRefDia(0) = 210
                    Case 26
                        myRefDia(0) = 220
                    Case 28
                        myRefDia(0) = 240
                    Case 30
                        myRefDia(0) = 250
                    Case 31
                        myRefDia(0) = 260
                    Case 34
                        myRefDia(0) = 280
                    Case 36
                        myRefDia(0) = 300
                    Case 38
                        myRefDia(0) = 320
                    Case 41
                        myRefDia(0) = 340
                    Case 44
                        myRefDia(0) = 360
                    Case 46
                        myRefDia(0) = 380
                    Case 48
                        myRefDia(0) = 400
                    Case 51
                        myRefDia(0) = 420
                    Case 54
                        myRefDia(0) = 440
                    Case 55
                        myRefDia(0) = 450
                    Case 56
                        myRefDia(0) = 460
                    Case 58
                        myRefDia(0) = 480
                    ' This is the last row: (61 + 2) × 8 = 504 is held as 500. Counts of 62 and
                    ' up, and gaps such as 19, 23, 27 and 29, return {0}.
                    Case 61
                        myRefDia(0) = 500
                End Select

            ' Module 10 is the largest section, so a rounded module above 10 matches nothing and
            ' returns {0}. The first row is (6 + 2) × 10 = 80.
            Case 10
                ' For 6 to 11 teeth, and for every count from 13 on, the last value of each row
                ' equals (teeth + 2) × 10. For example, 9 teeth give 110, held after 105. The
                ' counts 19 and 21 have no row and return {0}.
                Select Case intTeeth
                    Case 6
                        myRefDia(0) = 80
                    Case 7
                        ReDim myRefDia(1)
                        myRefDia(0) = 85
                        myRefDia(1) = 90
                    Case 8
                        ReDim myRefDia(1)
                        myRefDia(0) = 95
                        myRefDia(1) = 100
                    Case 9
                        ReDim myRefDia(1)
                        myRefDia(0) = 105
                        myRefDia(1) = 110
                    Case 10
                        myRefDia(0) = 120
                    ' Both 11 and 12 teeth return the single value 130; the products are (13) × 10
                    ' = 130 and (14) × 10 = 140.
                    Case 11, 12
                        myRefDia(0) = 130
                    Case 13
                        myRefDia(0) = 150
                    ' The value 150 is also the whole result for 13 teeth. The 16- and 18-tooth
                    ' rows below repeat 170 and 190 from the row just above each of them.
                    Case 14
                        ReDim myRefDia(1)
                        myRefDia(0) = 150
                        myRefDia(1) = 160
                    Case 15
                        myRefDia(0) = 170
                    Case 16
                        ReDim myRefDia(1)
                        myRefDia(0) = 170
                        myRefDia(1) = 180
                    Case 17
                        myRefDia(0) = 190
                    Case 18
                        ReDim myRefDia(1)
                        myRefDia(0) = 190
                        myRefDia(1) = 200
                    Case 20
                        ReDim myRefDia(1)
                        myRefDia(0) = 210
                        myRefDia(1) = 220
                    Case 22
                        myRefDia(0) = 240
                    Case 24
                        ReDim myRefDia(1)
                        myRefDia(0) = 250
                        myRefDia(1) = 260
                    Case 26
                        myRefDia(0) = 280
                    ' From 26 to 42 teeth, each row is a single exact product, and the values step
                    ' by 20: 26 teeth give 280 and 42 teeth give 440. Beyond that, 44 teeth give
                    ' 460, held after 450.
                    Case 28
                        myRefDia(0) = 300
                    Case 30
                        myRefDia(0) = 320
                    Case 32
                        myRefDia(0) = 340
                    Case 34
                        myRefDia(0) = 360
                    Case 36
                        myRefDia(0) = 380
                    Case 38
                        myRefDia(0) = 400
                    Case 40
                        myRefDia(0) = 420
                    Case 42
                        myRefDia(0) = 440
                    Case 44
                        ReDim myRefDia(1)
                        myRefDia(0) = 450
                        myRefDia(1) = 460
                    Case 46
                        myRefDia(0) = 480
                    ' This is the last row for module 10: (48 + 2) × 10 = 500. Counts above 48,
                    ' and every odd count from 19 up, return {0}.
                    Case 48
                        myRefDia(0) = 500
                End Select

        End Select

        ' Returns one to three diameters for a matched row, or the single 0 from the initial Dim
        ' when nothing matched. A new array is built on every call, so a caller can change it
        ' without affecting later calls.
        Return myRefDia

    End Function

    ''' <summary>
    ''' True when the module and tooth count are in the DIN 5480 preferred series, that is when
    ''' dblDINRefDiaByTeeth finds a reference diameter for them.
    ''' </summary>
    Public Function blnDINTeethCheck(ByVal myModule As Double, ByVal intTeeth As Short) As Boolean
        ' The lookup builds the whole row array, and this line reads only element 0. Index 0
        ' exists on every path, because the array always has at least one element, so a missing
        ' row never throws here. Every listed diameter is at least 6, so element 0 is 0 only when
        ' no row matched. The module is rounded inside the lookup, so 1.999 is checked as module
        ' 2. For example, module 2 with 10 teeth returns {0} and gives False, while module 2 with
        ' 8 teeth returns {20} and gives True.
        Return dblDINRefDiaByTeeth(myModule, intTeeth)(0) <> 0
    End Function

End Module

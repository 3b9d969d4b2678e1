Partial Module Formulas
    ''' <summary>
    ''' Maps a nominal size to a whole-number grade 8 tolerance width by taking the first band whose
    ''' upper limit the size does not exceed. A size equal to a limit takes that band, so 18 returns
    ''' 27 while 18.5 falls through to the &lt;= 30 band and returns 33. Zero and negative sizes
    ''' land in the first band and return 14.
    ''' </summary>
    Function ISO_8_StandardTolerance(ByVal intNominalSizeMM As Double) As Double
        Select Case intNominalSizeMM
            Case <= 3
                Return 14
            Case <= 6
                Return 18
            Case <= 10
                Return 22
            Case <= 18
                Return 27
            Case <= 30
                Return 33
            Case <= 50
                Return 39
            Case <= 80
                Return 46
            Case <= 120
                Return 54
            Case <= 180
                Return 63
            Case <= 250
                Return 72
            Case <= 315
                Return 81
            Case <= 400
                Return 89
            Case <= 500
                Return 97
            Case <= 630
                Return 110
            Case <= 800
                Return 125
            Case <= 1000
                Return 140
            Case <= 1250
                Return 165
            Case <= 1600
                Return 195
            Case <= 2000
                Return 230
            Case <= 2500
                Return 280
            Case <= 3150
                Return 330
            ' Sizes above 3150 match no band, and 0 is returned rather than raising an error, so
            ' callers get a zero width for out-of-range sizes.
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Builds a J8 value as a fixed 4 plus an amount looked up by size band. The locals are Single
    ''' and the sum is widened to Double on return; every value here is a small whole number, so the
    ''' widening changes nothing.
    ''' </summary>
    Function ISO_J8S_FundamentalDeviation(ByVal intNominalSizeMM As Double) As Double
        ' This constant is added after the lookup whichever band matched, including the
        ' out-of-range case.
        Dim dblToleranceJS8 As Single = 4
        Dim dblFundamentalDeviation As Single = 0
        Select Case intNominalSizeMM
            Case <= 3
                dblFundamentalDeviation = 6
            Case <= 6
                dblFundamentalDeviation = 10
            Case <= 10
                dblFundamentalDeviation = 12
            ' Adjacent bands such as these two share an amount, so the split at 14 does not change
            ' the result; it only takes effect if one of the pair is edited.
            Case <= 14
                dblFundamentalDeviation = 15
            Case <= 18
                dblFundamentalDeviation = 15
            Case <= 24
                dblFundamentalDeviation = 20
            Case <= 30
                dblFundamentalDeviation = 20
            Case <= 40
                dblFundamentalDeviation = 24
            Case <= 50
                dblFundamentalDeviation = 24
            Case <= 65
                dblFundamentalDeviation = 28
            Case <= 80
                dblFundamentalDeviation = 28
            Case <= 100
                dblFundamentalDeviation = 34
            Case <= 120
                dblFundamentalDeviation = 34
            Case <= 140
                dblFundamentalDeviation = 41
            Case <= 160
                dblFundamentalDeviation = 41
            Case <= 180
                dblFundamentalDeviation = 41
            Case <= 200
                dblFundamentalDeviation = 47
            Case <= 225
                dblFundamentalDeviation = 47
            Case <= 250
                dblFundamentalDeviation = 47
            Case <= 280
                dblFundamentalDeviation = 55
            Case <= 315
                dblFundamentalDeviation = 55
            Case <= 355
                dblFundamentalDeviation = 60
            Case <= 400
                dblFundamentalDeviation = 60
            Case <= 450
                dblFundamentalDeviation = 66
            Case <= 500
                dblFundamentalDeviation = 66
            ' Sizes above 500 fall here, so the function returns the constant 4 for them rather
            ' than 0.
            Case Else
                dblFundamentalDeviation = 0
        End Select

        ' Worked example: a nominal size of 25 hits the <= 30 band, giving 20 + 4 = 24; a size of
        ' 3 gives 6 + 4 = 10.
        Return dblToleranceJS8 + dblFundamentalDeviation

    End Function


    ''' <summary>
    ''' Grade 7 counterpart of ISO_8_StandardTolerance, with the same band limits and first-match
    ''' rule; for example 50 returns 25 and 50.1 returns 30. Its values equal the magnitudes of the
    ''' "h7" branch of ISOShaftTolerance for sizes above 1, but here sizes up to 3, including zero
    ''' and negatives, return 10.
    ''' </summary>
    Function ISO_7_StandardTolerance(ByVal intNominalSizeMM As Double) As Double
        Select Case intNominalSizeMM
            Case <= 3
                Return 10
            Case <= 6
                Return 12
            Case <= 10
                Return 15
            Case <= 18
                Return 18
            Case <= 30
                Return 21
            Case <= 50
                Return 25
            Case <= 80
                Return 30
            Case <= 120
                Return 35
            Case <= 180
                Return 40
            Case <= 250
                Return 46
            Case <= 315
                Return 52
            Case <= 400
                Return 57
            Case <= 500
                Return 63
            Case <= 630
                Return 70
            Case <= 800
                Return 80
            Case <= 1000
                Return 90
            Case <= 1250
                Return 105
            Case <= 1600
                Return 125
            Case <= 2000
                Return 150
            Case <= 2500
                Return 175
            Case <= 3150
                Return 210
            ' Sizes past 3150 return 0, the same out-of-range behaviour as
            ' ISO_8_StandardTolerance.
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Runs two independent banded lookups over the same size and returns their sum, so the result
    ''' steps at every limit of either table.
    ''' </summary>
    Function ISO_K7_FundamentalDeviation(ByVal intNominalSizeMM As Double) As Double
        ' First table: a non-positive amount that becomes more negative in coarse steps up to 500.
        Dim dblFundamentalDeviation1 As Single = 0
        Select Case intNominalSizeMM
            Case <= 3
                dblFundamentalDeviation1 = 0
            Case <= 18
                dblFundamentalDeviation1 = -1
            Case <= 80
                dblFundamentalDeviation1 = -2
            Case <= 180
                dblFundamentalDeviation1 = -3
            Case <= 400
                dblFundamentalDeviation1 = -4
            Case <= 500
                dblFundamentalDeviation1 = -5
            Case Else
                dblFundamentalDeviation1 = 0

        End Select

        ' Second table: a positive amount on finer bands whose limits differ from the first
        ' table's, which is why the two lookups stay separate instead of being merged into one
        ' Select.
        Dim dblFundamentalDeviation2 As Single = 0
        Select Case intNominalSizeMM
            Case <= 3
                dblFundamentalDeviation2 = 0
            Case <= 6
                dblFundamentalDeviation2 = 4
            Case <= 10
                dblFundamentalDeviation2 = 6
            Case <= 18
                dblFundamentalDeviation2 = 7
            Case <= 30
                dblFundamentalDeviation2 = 8
            Case <= 50
                dblFundamentalDeviation2 = 9
            Case <= 80
                dblFundamentalDeviation2 = 11
            Case <= 120
                dblFundamentalDeviation2 = 13
            Case <= 180
                dblFundamentalDeviation2 = 15
            Case <= 250
                dblFundamentalDeviation2 = 17
            Case <= 315
                dblFundamentalDeviation2 = 20
            Case <= 400
                dblFundamentalDeviation2 = 21
            Case <= 500
                dblFundamentalDeviation2 = 23
            Case Else
                dblFundamentalDeviation2 = 0

        End Select
        ' Worked examples: 25 gives -2 + 8 = 6, 100 gives -3 + 13 = 10, and 3 gives 0 + 0 = 0.
        ' Above 500 both tables reach their Case Else, so the result is 0.
        Return dblFundamentalDeviation1 + dblFundamentalDeviation2

    End Function

    ''' <summary>
    ''' Looks up a shaft deviation from an "h" grade string in the range h4 to h14 and a diameter.
    ''' The outer Select picks a grade table, and the inner Select picks the first band whose limit
    ''' is not below Dia_mm. Each table returns 0 for diameters up to 1, including zero and
    ''' negatives, and a negative value above that. Example: Dia_mm 25 with "h7" returns -21, while
    ''' 30.5 with "h7" returns -25.
    ''' </summary>
    Function ISOShaftTolerance(ByVal Dia_mm As Double, ByVal TOL As String) As Double
        ' TOL must equal one of the listed strings under the project's string comparison setting;
        ' any other string skips every branch.
        Select Case TOL
            Case "h4"
Select Case Dia_mm
    ' Diameters up to 1 get 0 in every grade table, unlike ISO_7_StandardTolerance and
    ' ISO_8_StandardTolerance, whose first band covers all sizes up to 3.
    Case <= 1
    Return 0
    Case <= 3
    Return -3
    Case <= 6
    Return -4
    ' The 6 and 10 bands share -4 in this grade, so the limit at 6 does not change the result
    ' here.
    Case <= 10
    Return -4
    Case <= 18
    Return -5
    Case <= 30
    Return -6
    Case <= 50
    Return -7
    Case <= 80
    Return -8
    Case <= 120
    Return -10
    Case <= 180
    Return -12
    Case <= 250
    Return -14
    Case <= 315
    Return -16
    Case <= 400
    Return -18
    Case <= 500
    Return -20
    Case <= 630
    Return -22
    Case <= 800
    Return -25
    Case <= 1000
    Return -28
    Case <= 1250
    Return -33
    Case <= 1600
    Return -39
    Case <= 2000
    Return -46
    Case <= 2500
    Return -55
    Case <= 3150
    ' There is no Case Else, so a diameter above 3150 leaves this inner Select without returning.
    ' Because VB Select blocks do not fall through, control then skips to the final Return 0.
    Return -68
End Select
            Case "h5"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -4
    Case <= 6
    Return -5
    Case <= 10
    Return -6
    Case <= 18
    Return -8
    Case <= 30
    Return -9
    Case <= 50
    Return -11
    Case <= 80
    Return -13
    Case <= 120
    Return -15
    Case <= 180
    Return -18
    Case <= 250
    Return -20
    Case <= 315
    Return -23
    Case <= 400
    Return -25
    Case <= 500
    Return -27
    Case <= 630
    Return -32
    Case <= 800
    Return -36
    Case <= 1000
    Return -40
    Case <= 1250
    Return -47
    Case <= 1600
    Return -55
    Case <= 2000
    Return -65
    Case <= 2500
    Return -78
    Case <= 3150
    Return -96
End Select
            ' Boundary example for this grade: 18 returns -11 and 18.1 returns -13.
            Case "h6"
                Select Case Dia_mm
                    Case <= 1
                        Return 0
                    Case <= 3
                        Return -6
                    Case <= 6
                        Return -8
                    Case <= 10
                        Return -9
                    Case <= 18
                        Return -11
                    Case <= 30
                        Return -13
                    Case <= 50
                        Return -16
                    Case <= 80
                        Return -19
                    Case <= 120
                        Return -22
                    Case <= 180
                        Return -25
                    Case <= 250
                        Return -29
                    Case <= 315
                        Return -32
                    Case <= 400
                        Return -36
                    Case <= 500
                        Return -40
                    Case <= 630
                        Return -44
                    Case <= 800
                        Return -50
                    Case <= 1000
                        Return -56
                    Case <= 1250
                        Return -66
                    Case <= 1600
                        Return -78
                    Case <= 2000
                        Return -92
                    Case <= 2500
                        Return -110
                    Case <= 3150
                        Return -135
                End Select
            ' For diameters above 1 these magnitudes equal ISO_7_StandardTolerance, but the two
            ' tables are separate copies, so editing one does not change the other.
            Case "h7"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -10
    Case <= 6
    Return -12
    Case <= 10
    Return -15
    Case <= 18
    Return -18
    Case <= 30
    Return -21
    Case <= 50
    Return -25
    Case <= 80
    Return -30
    Case <= 120
    Return -35
    Case <= 180
    Return -40
    Case <= 250
    Return -46
    Case <= 315
    Return -52
    Case <= 400
    Return -57
    Case <= 500
    Return -63
    Case <= 630
    Return -70
    Case <= 800
    Return -80
    Case <= 1000
    Return -90
    Case <= 1250
    Return -105
    Case <= 1600
    Return -125
    Case <= 2000
    Return -150
    Case <= 2500
    Return -175
    Case <= 3150
    Return -210
End Select
            ' These values are likewise the negatives of ISO_8_StandardTolerance above 1, held as
            ' a separate copy.
            Case "h8"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -14
    Case <= 6
    Return -18
    Case <= 10
    Return -22
    Case <= 18
    Return -27
    Case <= 30
    Return -33
    Case <= 50
    Return -39
    Case <= 80
    Return -46
    Case <= 120
    Return -54
    Case <= 180
    Return -63
    Case <= 250
    Return -72
    Case <= 315
    Return -81
    Case <= 400
    Return -89
    Case <= 500
    Return -97
    Case <= 630
    Return -110
    Case <= 800
    Return -125
    Case <= 1000
    Return -140
    Case <= 1250
    Return -165
    Case <= 1600
    Return -195
    Case <= 2000
    Return -230
    Case <= 2500
    Return -280
    Case <= 3150
    Return -330
End Select
            Case "h9"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -25
    Case <= 6
    Return -30
    Case <= 10
    Return -36
    Case <= 18
    Return -43
    Case <= 30
    Return -52
    Case <= 50
    Return -62
    Case <= 80
    Return -74
    Case <= 120
    Return -87
    Case <= 180
    Return -100
    Case <= 250
    Return -115
    Case <= 315
    Return -130
    Case <= 400
    Return -140
    Case <= 500
    Return -155
    Case <= 630
    Return -175
    Case <= 800
    Return -200
    Case <= 1000
    Return -230
    Case <= 1250
    Return -260
    Case <= 1600
    Return -310
    Case <= 2000
    Return -370
    Case <= 2500
    Return -440
    Case <= 3150
    Return -540
End Select
            Case "h10"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -40
    Case <= 6
    Return -48
    Case <= 10
    Return -58
    Case <= 18
    Return -70
    Case <= 30
    Return -84
    Case <= 50
    Return -100
    Case <= 80
    Return -120
    Case <= 120
    Return -140
    Case <= 180
    Return -160
    Case <= 250
    Return -185
    Case <= 315
    Return -210
    Case <= 400
    Return -230
    Case <= 500
    Return -250
    Case <= 630
    Return -280
    Case <= 800
    Return -320
    Case <= 1000
    Return -360
    Case <= 1250
    Return -420
    Case <= 1600
    Return -500
    Case <= 2000
    Return -600
    Case <= 2500
    Return -700
    Case <= 3150
    Return -860
End Select
            ' Values grow with grade at a fixed diameter; at 25 the h9, h10 and h11 tables give
            ' -52, -84 and -130.
            Case "h11"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -60
    Case <= 6
    Return -75
    Case <= 10
    Return -90
    Case <= 18
    Return -110
    Case <= 30
    Return -130
    Case <= 50
    Return -160
    Case <= 80
    Return -190
    Case <= 120
    Return -220
    Case <= 180
    Return -250
    Case <= 250
    Return -290
    Case <= 315
    Return -320
    Case <= 400
    Return -360
    Case <= 500
    Return -400
    Case <= 630
    Return -440
    Case <= 800
    Return -500
    Case <= 1000
    Return -560
    Case <= 1250
    Return -660
    Case <= 1600
    Return -780
    Case <= 2000
    Return -920
    Case <= 2500
    Return -1100
    Case <= 3150
    Return -1350
End Select
            ' Example: Dia_mm 600 with "h12" passes the <= 500 limit and returns -700 from the <=
            ' 630 band.
            Case "h12"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -100
    Case <= 6
    Return -120
    Case <= 10
    Return -150
    Case <= 18
    Return -180
    Case <= 30
    Return -210
    Case <= 50
    Return -250
    Case <= 80
    Return -300
    Case <= 120
    Return -350
    Case <= 180
    Return -400
    Case <= 250
    Return -460
    Case <= 315
    Return -520
    Case <= 400
    Return -570
    Case <= 500
    Return -630
    Case <= 630
    Return -700
    Case <= 800
    Return -800
    Case <= 1000
    Return -900
    Case <= 1250
    Return -1050
    Case <= 1600
    Return -1250
    Case <= 2000
    Return -1500
    Case <= 2500
    Return -1750
    Case <= 3150
    Return -2100
End Select
            Case "h13"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -140
    Case <= 6
    Return -180
    Case <= 10
    Return -220
    Case <= 18
    Return -270
    Case <= 30
    Return -330
    Case <= 50
    Return -390
    Case <= 80
    Return -460
    Case <= 120
    Return -540
    Case <= 180
    Return -630
    Case <= 250
    Return -720
    Case <= 315
    Return -810
    Case <= 400
    Return -890
    Case <= 500
    Return -970
    Case <= 630
    Return -1100
    Case <= 800
    Return -1250
    Case <= 1000
    Return -1400
    Case <= 1250
    Return -1650
    Case <= 1600
    Return -1950
    Case <= 2000
    Return -2300
    Case <= 2500
    Return -2800
    Case <= 3150
    Return -3300
End Select
            ' This is the highest grade handled; a grade string beyond it, such as "h15", matches
            ' no branch and yields 0.
            Case "h14"
Select Case Dia_mm
    Case <= 1
    Return 0
    Case <= 3
    Return -250
    Case <= 6
    Return -300
    Case <= 10
    Return -360
    Case <= 18
    Return -430
    Case <= 30
    Return -520
    Case <= 50
    Return -620
    Case <= 80
    Return -740
    Case <= 120
    Return -870
    Case <= 180
    Return -1000
    Case <= 250
    Return -1150
    Case <= 315
    Return -1300
    Case <= 400
    Return -1400
    Case <= 500
    Return -1550
    Case <= 630
    Return -1750
    Case <= 800
    Return -2000
    Case <= 1000
    Return -2300
    Case <= 1250
    Return -2600
    Case <= 1600
    Return -3100
    Case <= 2000
    Return -3700
    Case <= 2500
    Return -4400
    Case <= 3150
    Return -5400
End Select
        End Select
        ' Reached for an unmatched grade string or a diameter above 3150, so those cases return
        ' the same 0 as diameters up to 1.
        Return 0
    End Function

End Module

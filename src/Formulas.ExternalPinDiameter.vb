' Four lookup functions each map a Double M and an Integer N to a fixed Double using two levels of
' Select Case. The outer level picks a band of M by testing thresholds from largest to smallest.
' The inner level picks a band of N by testing upper limits from smallest to largest, and Case
' Else takes every N above the last limit. The functions share no state and call nothing, so each
' result depends only on its two arguments and the order of calls does not matter. Results are
' assigned to the function name instead of returned, so an M that matches no outer case leaves the
' result at the Double default of 0. The three GetDRE tables use the same fourteen M thresholds
' from 10 down to 0.5, while GetDRI_45DegreeJIS starts at 2.5 and has eight.
Option Explicit On

Imports System.Math

Partial Module Formulas

#Region "Dedendum"

    ''' <summary>
    ''' Looks up a value by M and N over eight M bands: 2.5, 2, 1.75, 1.5, 1.25, 1, 0.75 and 0.5.
    ''' Unlike the GetDRE tables below, the values in every row of this table rise as N rises. Any M
    ''' of 2.5 or more, even 10 or 100, reads the same 2.5 row. For example, GetDRI_45DegreeJIS(1.3,
    ''' 20) fails the 2.5, 2, 1.75 and 1.5 tests and lands in the 1.25 band. There it passes the N
    ''' limits 6, 9 and 14 and returns 2.8 at the 26 limit.
    ''' </summary>
    Public Function GetDRI_45DegreeJIS(ByVal M As Double, ByVal N As Integer) As Double
        ' Case Is >= tests run top to bottom and the first true one wins, so each branch covers a
        ' half-open range from its threshold up to the next threshold above. M = 2 lands in the 2
        ' band, not 1.75, and M = 2.49 also lands in 2. New rows must keep the thresholds in
        ' descending order, because a low threshold placed first would capture every larger M. M
        ' is compared exactly, so a computed 1.9999999 instead of 2 drops to the 1.75 band.
        Select Case M
            Case Is >= 2.5
                ' The inner limits are ascending upper bounds, so the first Case Is <= that holds
                ' gives the narrowest band containing N. N = 7 stops at the 7 limit, and N = 8
                ' goes on to the 10 limit. A zero or negative N is not rejected and takes the
                ' first value of the row, 4.75 here.
                Select Case N
                    Case Is <= 7
                        GetDRI_45DegreeJIS = 4.75
                    Case Is <= 10
                        GetDRI_45DegreeJIS = 5
                    Case Is <= 18
                        GetDRI_45DegreeJIS = 5.3
                    Case Is <= 41
                        GetDRI_45DegreeJIS = 5.6
                    ' Case Else catches every N above the last explicit limit, so N has no upper
                    ' bound: N = 42 and N = 10000 both give 6 in this band.
                    Case Else
                        GetDRI_45DegreeJIS = 6
                End Select
            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRI_45DegreeJIS = 3.75
                    Case Is <= 10
                        GetDRI_45DegreeJIS = 4
                    Case Is <= 17
                        GetDRI_45DegreeJIS = 4.25
                    Case Is <= 38
                        GetDRI_45DegreeJIS = 4.5
                    Case Else
                        GetDRI_45DegreeJIS = 4.75
                End Select
            ' The 1.75 band holds 1.75 ≤ M < 2. With M = 1.8, N = 48 still gives 4 from the 48
            ' limit, and N = 49 falls to Case Else and gives 4.25.
            Case Is >= 1.75
                Select Case N
                    Case Is <= 7
                        GetDRI_45DegreeJIS = 3.35
                    Case Is <= 10
                        GetDRI_45DegreeJIS = 3.55
                    Case Is <= 18
                        GetDRI_45DegreeJIS = 3.75
                    Case Is <= 48
                        GetDRI_45DegreeJIS = 4
                    Case Else
                        GetDRI_45DegreeJIS = 4.25
                End Select
            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRI_45DegreeJIS = 2.8
                    Case Is <= 9
                        GetDRI_45DegreeJIS = 3
                    Case Is <= 13
                        GetDRI_45DegreeJIS = 3.15
                    Case Is <= 28
                        GetDRI_45DegreeJIS = 3.35
                    Case Else
                        GetDRI_45DegreeJIS = 3.55
                End Select
            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRI_45DegreeJIS = 2.36
                    Case Is <= 9
                        GetDRI_45DegreeJIS = 2.5
                    Case Is <= 14
                        GetDRI_45DegreeJIS = 2.65
                    Case Is <= 26
                        GetDRI_45DegreeJIS = 2.8
                    Case Else
                        GetDRI_45DegreeJIS = 3
                End Select
            ' This band splits N six ways instead of five, with an extra limit at 54, so N = 54
            ' gives 2.36 while N = 55 gives 2.5.
            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRI_45DegreeJIS = 1.9
                    Case Is <= 8
                        GetDRI_45DegreeJIS = 2
                    Case Is <= 13
                        GetDRI_45DegreeJIS = 2.12
                    Case Is <= 23
                        GetDRI_45DegreeJIS = 2.24
                    Case Is <= 54
                        GetDRI_45DegreeJIS = 2.36
                    Case Else
                        GetDRI_45DegreeJIS = 2.5
                End Select
            Case Is >= 0.75
                Select Case N
                    Case Is <= 7
                        GetDRI_45DegreeJIS = 1.5
                    Case Is <= 12
                        GetDRI_45DegreeJIS = 1.6
                    Case Is <= 22
                        GetDRI_45DegreeJIS = 1.7
                    Case Is <= 53
                        GetDRI_45DegreeJIS = 1.8
                    Case Else
                        GetDRI_45DegreeJIS = 1.9
                End Select
            ' This is the last and lowest M band. An M below 0.5, a negative M or NaN (every
            ' comparison with NaN is false) matches none of the outer cases. Nothing is then
            ' assigned to the function name, so the call returns 0 and throws nothing. Every table
            ' value is positive, so a 0 result is the only sign that M was out of range.
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRI_45DegreeJIS = 1
                    Case Is <= 9
                        GetDRI_45DegreeJIS = 1.06
                    Case Is <= 15
                        GetDRI_45DegreeJIS = 1.12
                    Case Is <= 25
                        GetDRI_45DegreeJIS = 1.18
                    Case Is <= 64
                        GetDRI_45DegreeJIS = 1.25
                    Case Else
                        GetDRI_45DegreeJIS = 1.32
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Uses the same two-level lookup as above, but over fourteen M bands: 10, 8, 6, 5, 4, 3, 2.5,
    ''' 2, 1.75, 1.5, 1.25, 1, 0.75 and 0.5. The N limits change from row to row. The numbers are
    ''' this table's own, so the same M and N can give a different result from GetDRE_30DegreeJIS,
    ''' and the two functions cannot be swapped for each other.
    ''' </summary>
    Public Function GetDRE_30DegreeModule(ByVal M As Double, ByVal N As Integer) As Double
        Select Case M
            ' The top band has no ceiling, so M = 10, 12 or 40 all read this row. Its N split has
            ' seven ranges: N = 18 gives 21.2, N = 19 gives 20, and only N above 56 reaches 19.
            Case Is >= 10
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 26.5
                    Case Is <= 7
                        GetDRE_30DegreeModule = 25
                    Case Is <= 8
                        GetDRE_30DegreeModule = 23.6
                    Case Is <= 11
                        GetDRE_30DegreeModule = 22.4
                    Case Is <= 18
                        GetDRE_30DegreeModule = 21.2
                    Case Is <= 56
                        GetDRE_30DegreeModule = 20
                    Case Else
                        GetDRE_30DegreeModule = 19
                End Select
            ' N limits differ between rows and cannot be assumed from a neighbouring row. Here N =
            ' 7 and N = 8 both give 19 because this row has no 7 limit, unlike the row above.
            Case Is >= 8
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 21.2
                    Case Is <= 8
                        GetDRE_30DegreeModule = 19
                    Case Is <= 11
                        GetDRE_30DegreeModule = 18
                    Case Is <= 18
                        GetDRE_30DegreeModule = 17
                    Case Else
                        GetDRE_30DegreeModule = 16
                End Select
            ' The 6 row covers 6 ≤ M < 8, so M = 7 reads it. With N = 10, the 6, 7 and 9 limits
            ' fail and the 13 limit gives 13.2.
            Case Is >= 6
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 16
                    Case Is <= 7
                        GetDRE_30DegreeModule = 15
                    Case Is <= 9
                        GetDRE_30DegreeModule = 14
                    Case Is <= 13
                        GetDRE_30DegreeModule = 13.2
                    Case Is <= 26
                        GetDRE_30DegreeModule = 12.5
                    Case Else
                        GetDRE_30DegreeModule = 11.8
                End Select
            Case Is >= 5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 13.2
                    Case Is <= 7
                        GetDRE_30DegreeModule = 12.5
                    Case Is <= 8
                        GetDRE_30DegreeModule = 11.8
                    Case Is <= 11
                        GetDRE_30DegreeModule = 11.2
                    Case Is <= 20
                        GetDRE_30DegreeModule = 10.6
                    Case Else
                        GetDRE_30DegreeModule = 10
                End Select
            Case Is >= 4
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 10.6
                    Case Is <= 7
                        GetDRE_30DegreeModule = 10
                    Case Is <= 8
                        GetDRE_30DegreeModule = 9.5
                    Case Is <= 9
                        GetDRE_30DegreeModule = 9
                    Case Is <= 22
                        GetDRE_30DegreeModule = 8.5
                    Case Else
                        GetDRE_30DegreeModule = 8
                End Select
            ' Worked case: GetDRE_30DegreeModule(3, 30) fails the 10, 8, 6, 5 and 4 tests and
            ' enters here. It then passes the limits 6, 7, 9, 14 and 25 and takes Case Else,
            ' returning 6. With N = 25 it would return 6.3 instead.
            Case Is >= 3
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 8
                    Case Is <= 7
                        GetDRE_30DegreeModule = 7.5
                    Case Is <= 9
                        GetDRE_30DegreeModule = 7.1
                    Case Is <= 14
                        GetDRE_30DegreeModule = 6.7
                    Case Is <= 25
                        GetDRE_30DegreeModule = 6.3
                    Case Else
                        GetDRE_30DegreeModule = 6
                End Select
            ' For M = 2.5 and N = 10, this row passes the 6, 8 and 9 limits and returns 5.6 at the
            ' 13 limit. GetDRE_30DegreeJIS returns 6 for the same arguments, because its row has a
            ' limit at exactly 10.
            Case Is >= 2.5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 6.7
                    Case Is <= 8
                        GetDRE_30DegreeModule = 6.3
                    Case Is <= 9
                        GetDRE_30DegreeModule = 6
                    Case Is <= 13
                        GetDRE_30DegreeModule = 5.6
                    Case Is <= 28
                        GetDRE_30DegreeModule = 5.3
                    Case Else
                        GetDRE_30DegreeModule = 5
                End Select
            ' In the 2 row, N = 33 gives 4.25 and N = 34 gives 4, so this Case Else covers every N
            ' from 34 upward.
            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 5.3
                    Case Is <= 7
                        GetDRE_30DegreeModule = 5
                    Case Is <= 9
                        GetDRE_30DegreeModule = 4.75
                    Case Is <= 14
                        GetDRE_30DegreeModule = 4.5
                    Case Is <= 33
                        GetDRE_30DegreeModule = 4.25
                    Case Else
                        GetDRE_30DegreeModule = 4
                End Select
            Case Is >= 1.75
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 4.75
                    Case Is <= 7
                        GetDRE_30DegreeModule = 4.5
                    Case Is <= 9
                        GetDRE_30DegreeModule = 4.25
                    Case Is <= 13
                        GetDRE_30DegreeModule = 4
                    Case Is <= 27
                        GetDRE_30DegreeModule = 3.75
                    Case Else
                        GetDRE_30DegreeModule = 3.55
                End Select
            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 4
                    Case Is <= 8
                        GetDRE_30DegreeModule = 3.75
                    Case Is <= 10
                        GetDRE_30DegreeModule = 3.55
                    Case Is <= 17
                        GetDRE_30DegreeModule = 3.35
                    Case Is <= 56
                        GetDRE_30DegreeModule = 3.15
                    Case Else
                        GetDRE_30DegreeModule = 3
                End Select
            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 3.35
                    Case Is <= 8
                        GetDRE_30DegreeModule = 3.15
                    Case Is <= 11
                        GetDRE_30DegreeModule = 3
                    Case Is <= 17
                        GetDRE_30DegreeModule = 2.8
                    Case Else
                        GetDRE_30DegreeModule = 2.65
                End Select
            ' An M of 1.1 or 1.24 also reads this row, since only the 1.25 test above it is
            ' stronger. For N = 12, the 6, 7, 8 and 11 limits fail and the 19 limit gives 2.24.
            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 2.8
                    Case Is <= 7
                        GetDRE_30DegreeModule = 2.65
                    Case Is <= 8
                        GetDRE_30DegreeModule = 2.5
                    Case Is <= 11
                        GetDRE_30DegreeModule = 2.36
                    Case Is <= 19
                        GetDRE_30DegreeModule = 2.24
                    Case Else
                        GetDRE_30DegreeModule = 2.12
                End Select
            Case Is >= 0.75
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 2.12
                    Case Is <= 7
                        GetDRE_30DegreeModule = 2
                    Case Is <= 9
                        GetDRE_30DegreeModule = 1.9
                    Case Is <= 12
                        GetDRE_30DegreeModule = 1.8
                    Case Is <= 23
                        GetDRE_30DegreeModule = 1.7
                    Case Else
                        GetDRE_30DegreeModule = 1.6
                End Select
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeModule = 1.5
                    Case Is <= 7
                        GetDRE_30DegreeModule = 1.4
                    Case Is <= 8
                        GetDRE_30DegreeModule = 1.32
                    Case Is <= 11
                        GetDRE_30DegreeModule = 1.25
                    Case Is <= 17
                        GetDRE_30DegreeModule = 1.18
                    Case Else
                        GetDRE_30DegreeModule = 1.2
                End Select
        End Select

    End Function

    ''' <summary>
    ''' This third table uses the same fourteen M thresholds as GetDRE_30DegreeModule but has its
    ''' own values and N limits. In most of its rows it has one more N range than that table.
    ''' Precedence, the unbounded top row and the 0 result for M below 0.5 work the same way as in
    ''' the other functions.
    ''' </summary>
    Public Function GetDRE_30DegreeJIS(ByVal M As Double, ByVal N As Integer) As Double
        Select Case M
            ' Example: GetDRE_30DegreeJIS(12, 40) reads this top row and passes the limits 6, 7,
            ' 8, 12 and 19. It returns 20 at the 58 limit, and N = 59 would drop to 19.
            Case Is >= 10
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 28
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 26.5
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 25
                    Case Is <= 12
                        GetDRE_30DegreeJIS = 22.4
                    Case Is <= 19
                        GetDRE_30DegreeJIS = 21.2
                    Case Is <= 58
                        GetDRE_30DegreeJIS = 20
                    Case Else
                        GetDRE_30DegreeJIS = 19
                End Select
            Case Is >= 8
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 22.4
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 21.2
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 19
                    Case Is <= 12
                        GetDRE_30DegreeJIS = 18
                    Case Is <= 20
                        GetDRE_30DegreeJIS = 17
                    Case Else
                        GetDRE_30DegreeJIS = 16
                End Select
            Case Is >= 6
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 17
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 16
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 15
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 14
                    Case Is <= 14
                        GetDRE_30DegreeJIS = 13.2
                    Case Is <= 27
                        GetDRE_30DegreeJIS = 12.5
                    Case Else
                        GetDRE_30DegreeJIS = 11.8
                End Select
            Case Is >= 5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 14
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 13.2
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 12.5
                    Case Is <= 13
                        GetDRE_30DegreeJIS = 11.8
                    Case Is <= 22
                        GetDRE_30DegreeJIS = 10.6
                    Case Else
                        GetDRE_30DegreeJIS = 10
                End Select
            ' This row has seven N ranges, so a change of one in N across a limit changes the
            ' result. N = 9 or 10 gives 9.5, N from 11 to 13 gives 9, and N from 14 to 23 gives
            ' 8.5.
            Case Is >= 4
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 11.8
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 10.6
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 10
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 9.5
                    Case Is <= 13
                        GetDRE_30DegreeJIS = 9
                    Case Is <= 23
                        GetDRE_30DegreeJIS = 8.5
                    Case Else
                        GetDRE_30DegreeJIS = 8
                End Select
            Case Is >= 3
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 8.5
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 8
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 7.5
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 7.1
                    Case Is <= 15
                        GetDRE_30DegreeJIS = 6.7
                    Case Is <= 26
                        GetDRE_30DegreeJIS = 6.3
                    Case Else
                        GetDRE_30DegreeJIS = 6
                End Select
            Case Is >= 2.5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 7.1
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 6.7
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 6.3
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 6
                    Case Is <= 14
                        GetDRE_30DegreeJIS = 5.6
                    Case Is <= 29
                        GetDRE_30DegreeJIS = 5.3
                    Case Else
                        GetDRE_30DegreeJIS = 5
                End Select
            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 6
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 5.3
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 5
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 4.75
                    Case Is <= 15
                        GetDRE_30DegreeJIS = 4.5
                    Case Is <= 35
                        GetDRE_30DegreeJIS = 4.25
                    Case Else
                        GetDRE_30DegreeJIS = 4
                End Select
            ' The 1.75 row covers 1.75 ≤ M < 2. For N = 14 it returns 4, and for N = 15 up to 28
            ' it returns 3.75.
            Case Is >= 1.75
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 5
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 4.75
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 4.5
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 4.25
                    Case Is <= 14
                        GetDRE_30DegreeJIS = 4
                    Case Is <= 28
                        GetDRE_30DegreeJIS = 3.75
                    Case Else
                        GetDRE_30DegreeJIS = 3.55
                End Select
            ' The 1.5 row covers 1.5 ≤ M < 1.75. Every N from 20 to 58 gives 3.15, and only N
            ' above 58 reaches 3.
            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 4.5
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 4
                    Case Is <= 9
                        GetDRE_30DegreeJIS = 3.75
                    Case Is <= 11
                        GetDRE_30DegreeJIS = 3.55
                    Case Is <= 19
                        GetDRE_30DegreeJIS = 3.35
                    Case Is <= 58
                        GetDRE_30DegreeJIS = 3.15
                    Case Else
                        GetDRE_30DegreeJIS = 3
                End Select
            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 3.75
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 3.35
                    Case Is <= 9
                        GetDRE_30DegreeJIS = 3.15
                    Case Is <= 12
                        GetDRE_30DegreeJIS = 3
                    Case Is <= 18
                        GetDRE_30DegreeJIS = 2.8
                    Case Else
                        GetDRE_30DegreeJIS = 2.65
                End Select
            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 3
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 2.8
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 2.65
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 2.5
                    Case Is <= 13
                        GetDRE_30DegreeJIS = 2.36
                    Case Is <= 21
                        GetDRE_30DegreeJIS = 2.24
                    Case Else
                        GetDRE_30DegreeJIS = 2.12
                End Select
            Case Is >= 0.75
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 2.24
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 2.12
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 2
                    Case Is <= 10
                        GetDRE_30DegreeJIS = 1.9
                    Case Is <= 13
                        GetDRE_30DegreeJIS = 1.8
                    Case Is <= 25
                        GetDRE_30DegreeJIS = 1.7
                    Case Else
                        GetDRE_30DegreeJIS = 1.6
                End Select
            ' This is the lowest row again, and M below 0.5 returns 0 as in the other functions.
            ' For M = 0.6 and N = 15, the limits 6, 7, 8, 9 and 12 fail and the 19 limit gives
            ' 1.18.
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRE_30DegreeJIS = 1.6
                    Case Is <= 7
                        GetDRE_30DegreeJIS = 1.5
                    Case Is <= 8
                        GetDRE_30DegreeJIS = 1.4
                    Case Is <= 9
                        GetDRE_30DegreeJIS = 1.32
                    Case Is <= 12
                        GetDRE_30DegreeJIS = 1.25
                    Case Is <= 19
                        GetDRE_30DegreeJIS = 1.18
                    Case Else
                        GetDRE_30DegreeJIS = 1.2
                End Select
        End Select

    End Function

    ''' <summary>
    ''' This fourth table uses the same fourteen M thresholds but has its own values and N limits,
    ''' and some limits are far apart. The 6 band, for example, keeps 13.2 for every N from 21 to
    ''' 87. With M = 3 and N = 30 it returns 6.7, while both 30-degree tables return 6 for the same
    ''' arguments.
    ''' </summary>
    Public Function GetDRE_375DegreeModule(ByVal M As Double, ByVal N As Integer) As Double
        Select Case M
            ' Every M of 10 and above shares this row. N = 32 gives 22.4 and N = 33 gives 21.2.
            Case Is >= 10
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 28
                    Case Is <= 8
                        GetDRE_375DegreeModule = 26.5
                    Case Is <= 10
                        GetDRE_375DegreeModule = 25
                    Case Is <= 15
                        GetDRE_375DegreeModule = 23.6
                    Case Is <= 32
                        GetDRE_375DegreeModule = 22.4
                    Case Else
                        GetDRE_375DegreeModule = 21.2
                End Select
            Case Is >= 8
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 23.6
                    Case Is <= 8
                        GetDRE_375DegreeModule = 21.2
                    Case Is <= 10
                        GetDRE_375DegreeModule = 20
                    Case Is <= 15
                        GetDRE_375DegreeModule = 19
                    Case Is <= 32
                        GetDRE_375DegreeModule = 18
                    Case Else
                        GetDRE_375DegreeModule = 17
                End Select
            ' The 87 limit in this row is the highest N limit anywhere in these tables. N = 87
            ' gives 13.2 and N = 88 gives 12.5.
            Case Is >= 6
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 17
                    Case Is <= 8
                        GetDRE_375DegreeModule = 16
                    Case Is <= 12
                        GetDRE_375DegreeModule = 15
                    Case Is <= 20
                        GetDRE_375DegreeModule = 14
                    Case Is <= 87
                        GetDRE_375DegreeModule = 13.2
                    Case Else
                        GetDRE_375DegreeModule = 12.5
                End Select
            Case Is >= 5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 15
                    Case Is <= 7
                        GetDRE_375DegreeModule = 14
                    Case Is <= 8
                        GetDRE_375DegreeModule = 13.2
                    Case Is <= 11
                        GetDRE_375DegreeModule = 12.5
                    Case Is <= 17
                        GetDRE_375DegreeModule = 11.8
                    Case Is <= 43
                        GetDRE_375DegreeModule = 11.2
                    Case Else
                        GetDRE_375DegreeModule = 10.6
                End Select
            Case Is >= 4
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 11.8
                    Case Is <= 7
                        GetDRE_375DegreeModule = 11.2
                    Case Is <= 8
                        GetDRE_375DegreeModule = 10.6
                    Case Is <= 11
                        GetDRE_375DegreeModule = 10
                    Case Is <= 17
                        GetDRE_375DegreeModule = 9.5
                    Case Is <= 47
                        GetDRE_375DegreeModule = 9
                    Case Else
                        GetDRE_375DegreeModule = 8.5
                End Select
            Case Is >= 3
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 9
                    Case Is <= 7
                        GetDRE_375DegreeModule = 8.5
                    Case Is <= 9
                        GetDRE_375DegreeModule = 8
                    Case Is <= 12
                        GetDRE_375DegreeModule = 7.5
                    Case Is <= 20
                        GetDRE_375DegreeModule = 7.1
                    Case Else
                        GetDRE_375DegreeModule = 6.7
                End Select
            ' For M from 2.5 up to just below 3, N = 10 or 11 gives 6.3, N from 12 to 20 gives 6,
            ' and N above 20 gives 5.6.
            Case Is >= 2.5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 7.5
                    Case Is <= 7
                        GetDRE_375DegreeModule = 7.1
                    Case Is <= 9
                        GetDRE_375DegreeModule = 6.7
                    Case Is <= 11
                        GetDRE_375DegreeModule = 6.3
                    Case Is <= 20
                        GetDRE_375DegreeModule = 6
                    Case Else
                        GetDRE_375DegreeModule = 5.6
                End Select
            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 6
                    Case Is <= 7
                        GetDRE_375DegreeModule = 5.6
                    Case Is <= 9
                        GetDRE_375DegreeModule = 5.3
                    Case Is <= 12
                        GetDRE_375DegreeModule = 5
                    Case Is <= 21
                        GetDRE_375DegreeModule = 4.75
                    Case Else
                        GetDRE_375DegreeModule = 4.5
                End Select
            Case Is >= 1.75
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 5.3
                    Case Is <= 7
                        GetDRE_375DegreeModule = 5
                    Case Is <= 8
                        GetDRE_375DegreeModule = 4.75
                    Case Is <= 11
                        GetDRE_375DegreeModule = 4.5
                    Case Is <= 18
                        GetDRE_375DegreeModule = 4.25
                    Case Else
                        GetDRE_375DegreeModule = 4
                End Select
            ' The 1.5 row covers 1.5 ≤ M < 1.75. N = 8 to 10 gives 4, N = 11 to 14 gives 3.75, and
            ' N above 29 gives 3.35.
            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 4.5
                    Case Is <= 7
                        GetDRE_375DegreeModule = 4.25
                    Case Is <= 10
                        GetDRE_375DegreeModule = 4
                    Case Is <= 14
                        GetDRE_375DegreeModule = 3.75
                    Case Is <= 29
                        GetDRE_375DegreeModule = 3.55
                    Case Else
                        GetDRE_375DegreeModule = 3.35
                End Select
            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 3.75
                    Case Is <= 7
                        GetDRE_375DegreeModule = 3.55
                    Case Is <= 10
                        GetDRE_375DegreeModule = 3.35
                    Case Is <= 13
                        GetDRE_375DegreeModule = 3.15
                    Case Is <= 33
                        GetDRE_375DegreeModule = 3
                    Case Else
                        GetDRE_375DegreeModule = 2.8
                End Select
            ' This row splits N seven ways, with limits reaching 53. For M = 1 and N = 10, the 6,
            ' 7 and 8 limits fail and the 11 limit returns 2.65.
            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 3.15
                    Case Is <= 7
                        GetDRE_375DegreeModule = 3
                    Case Is <= 8
                        GetDRE_375DegreeModule = 2.8
                    Case Is <= 11
                        GetDRE_375DegreeModule = 2.65
                    Case Is <= 17
                        GetDRE_375DegreeModule = 2.5
                    Case Is <= 53
                        GetDRE_375DegreeModule = 2.36
                    Case Else
                        GetDRE_375DegreeModule = 2.24
                End Select
            Case Is >= 0.75
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 2.36
                    Case Is <= 7
                        GetDRE_375DegreeModule = 2.24
                    Case Is <= 9
                        GetDRE_375DegreeModule = 2.12
                    Case Is <= 11
                        GetDRE_375DegreeModule = 2
                    Case Is <= 17
                        GetDRE_375DegreeModule = 1.9
                    Case Else
                        GetDRE_375DegreeModule = 1.8
                End Select
            ' This is the last band of the fourth table, and as in the others, M below 0.5 or NaN
            ' leaves the result at 0. Worked case M = 0.5, N = 18: the limits 6, 8, 10 and 16 fail
            ' and the 20 limit gives 1.25. Every N of 21 and above gives 1.18.
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeModule = 1.6
                    Case Is <= 8
                        GetDRE_375DegreeModule = 1.5
                    Case Is <= 10
                        GetDRE_375DegreeModule = 1.4
                    Case Is <= 16
                        GetDRE_375DegreeModule = 1.32
                    Case Is <= 20
                        GetDRE_375DegreeModule = 1.25
                    Case Else
                        GetDRE_375DegreeModule = 1.18
                End Select
        End Select

    End Function

#End Region

End Module

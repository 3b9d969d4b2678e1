' Holds fixed lookup tables, plus two helpers that use no table. Three GetDRE functions map a
' Double M and an Integer N to a value through nested Select Case bands. GetChildBoreObject picks
' an object using late-bound checks against DefaultGTX. aiStripIllegalCharacters rewrites text
' character by character. Four tolerance functions return values from tables keyed by a diameter,
' a grade string or a thickness. The functions need no call order and keep no state of their own,
' and inputs outside a table give 0 (or Nothing for the object helper) instead of raising an
' error.
Imports System.Math

Partial Module Formulas





    ''' <summary>
    ''' Two-level lookup. The outer Select picks a band of M by testing thresholds from the largest
    ''' (10) downward, so M belongs to the first band whose lower bound it meets. The inner Select
    ''' then tests N against rising upper bounds. The result is set by assigning to the function
    ''' name. Example: M = 3.2 first meets &gt;= 3; N = 15 fails &lt;= 12, meets &lt;= 20 and
    ''' returns 7.1.
    ''' </summary>
    Function GetDRE_375DegreeJIS(M As Double, N As Integer) As Double

        'Define DRE diameter based on M and N
        Select Case M
            ' The order of these Case clauses is what makes the bands work, because VB runs only
            ' the first matching clause. Moving a smaller threshold above a larger one would
            ' capture every M above it. Any M of 10 or more, however large, uses this first band.
            Case Is >= 10
                Select Case N
                    ' N is an Integer, so each later clause such as <= 7 covers exactly the values
                    ' the clause before left over. Zero or negative N lands in this first, <= 6,
                    ' tier.
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 30
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 28
                    Case Is <= 8
                        GetDRE_375DegreeJIS = 26.5
                    Case Is <= 11
                        GetDRE_375DegreeJIS = 25
                    Case Is <= 16
                        GetDRE_375DegreeJIS = 23.6
                    Case Is <= 32
                        GetDRE_375DegreeJIS = 22.4
                    ' Case Else catches every N above the last bound, here N of 33 or more.
                    Case Else
                        GetDRE_375DegreeJIS = 21.2
                End Select

            Case Is >= 8
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 23.6
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 22.4
                    Case Is <= 8
                        GetDRE_375DegreeJIS = 21.2
                    Case Is <= 11
                        GetDRE_375DegreeJIS = 20
                    Case Is <= 15
                        GetDRE_375DegreeJIS = 19
                    Case Is <= 33
                        GetDRE_375DegreeJIS = 18
                    Case Else
                        GetDRE_375DegreeJIS = 17
                End Select

            ' Each band's lower bound is inclusive and the band above is tested first, so M = 6
            ' lands here while M = 7.99 also lands here and M = 8 does not.
            Case Is >= 6
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 18
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 17
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 16
                    Case Is <= 12
                        GetDRE_375DegreeJIS = 15
                    Case Is <= 20
                        GetDRE_375DegreeJIS = 14
                    ' This band runs far in N: every N from 21 to 88 gives 13.2, and only N of 89
                    ' or more gives 12.5.
                    Case Is <= 88
                        GetDRE_375DegreeJIS = 13.2
                    Case Else
                        GetDRE_375DegreeJIS = 12.5
                End Select

            Case Is >= 5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 15
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 14
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 13.2
                    Case Is <= 12
                        GetDRE_375DegreeJIS = 12.5
                    ' This band has six tiers where several others have seven, and N from 13 to 44
                    ' all share 11.8.
                    Case Is <= 44
                        GetDRE_375DegreeJIS = 11.8
                    Case Else
                        GetDRE_375DegreeJIS = 10.6
                End Select

            Case Is >= 4
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 12.5
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 11.8
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 10.6
                    Case Is <= 11
                        GetDRE_375DegreeJIS = 10
                    Case Is <= 17
                        GetDRE_375DegreeJIS = 9.5
                    Case Is <= 48
                        GetDRE_375DegreeJIS = 9
                    Case Else
                        GetDRE_375DegreeJIS = 8.5
                End Select

            Case Is >= 3
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 9
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 8.5
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 8
                    Case Is <= 12
                        GetDRE_375DegreeJIS = 7.5
                    Case Is <= 20
                        GetDRE_375DegreeJIS = 7.1
                    Case Else
                        GetDRE_375DegreeJIS = 6.7
                End Select


            ' Below 3 the thresholds step by fractions (2.5, 1.75, 1.25, 0.75), so a fractional M
            ' such as 2.8 uses this 2.5 band as it stands, with no rounding.
            Case Is >= 2.5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 8
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 7.1
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 6.7
                    Case Is <= 12
                        GetDRE_375DegreeJIS = 6.3
                    Case Is <= 21
                        GetDRE_375DegreeJIS = 6
                    Case Else
                        GetDRE_375DegreeJIS = 5.6
                End Select

            ' M = 2 exactly lands here because >= 2.5 is tested first and fails; M = 2.49 lands
            ' here too.
            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 6.3
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 6
                    Case Is <= 8
                        GetDRE_375DegreeJIS = 5.6
                    Case Is <= 10
                        GetDRE_375DegreeJIS = 5.3
                    Case Is <= 13
                        GetDRE_375DegreeJIS = 5
                    Case Is <= 22
                        GetDRE_375DegreeJIS = 4.75
                    Case Else
                        GetDRE_375DegreeJIS = 4.5
                End Select

            Case Is >= 1.75
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 5.6
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 5
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 4.75
                    Case Is <= 12
                        GetDRE_375DegreeJIS = 4.5
                    Case Is <= 19
                        GetDRE_375DegreeJIS = 4.25
                    Case Else
                        GetDRE_375DegreeJIS = 4
                End Select

            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 4.75
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 4.5
                    Case Is <= 8
                        GetDRE_375DegreeJIS = 4.25
                    Case Is <= 10
                        GetDRE_375DegreeJIS = 4
                    Case Is <= 15
                        GetDRE_375DegreeJIS = 3.75
                    Case Is <= 30
                        GetDRE_375DegreeJIS = 3.55
                    Case Else
                        GetDRE_375DegreeJIS = 3.35
                End Select

            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 4
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 3.75
                    Case Is <= 8
                        GetDRE_375DegreeJIS = 3.55
                    Case Is <= 10
                        GetDRE_375DegreeJIS = 3.35
                    Case Is <= 14
                        GetDRE_375DegreeJIS = 3.15
                    Case Is <= 34
                        GetDRE_375DegreeJIS = 3
                    Case Else
                        GetDRE_375DegreeJIS = 2.8
                End Select

            ' This band reaches N <= 54, so N from 19 to 54 gives 2.36 and N of 55 or more gives
            ' 2.24.
            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 3.15
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 3
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 2.8
                    Case Is <= 11
                        GetDRE_375DegreeJIS = 2.65
                    Case Is <= 18
                        GetDRE_375DegreeJIS = 2.5
                    Case Is <= 54
                        GetDRE_375DegreeJIS = 2.36
                    Case Else
                        GetDRE_375DegreeJIS = 2.24
                End Select

            Case Is >= 0.75
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 2.5
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 2.24
                    Case Is <= 9
                        GetDRE_375DegreeJIS = 2.12
                    Case Is <= 12
                        GetDRE_375DegreeJIS = 2
                    Case Is <= 18
                        GetDRE_375DegreeJIS = 1.9
                    Case Else
                        GetDRE_375DegreeJIS = 1.8
                End Select

            ' This is the last band. For M below 0.5, including 0 and negative values, no Case
            ' matches and the function name is never assigned, so the Double default 0 is
            ' returned. A 0 result therefore means M was outside the table.
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRE_375DegreeJIS = 1.7
                    Case Is <= 7
                        GetDRE_375DegreeJIS = 1.6
                    Case Is <= 8
                        GetDRE_375DegreeJIS = 1.5
                    Case Is <= 11
                        GetDRE_375DegreeJIS = 1.4
                    Case Is <= 16
                        GetDRE_375DegreeJIS = 1.32
                    Case Is <= 51
                        GetDRE_375DegreeJIS = 1.25
                    Case Else
                        GetDRE_375DegreeJIS = 1.18
                End Select


        End Select
    End Function

    ''' <summary>
    ''' Uses the same two-level scheme as GetDRE_375DegreeJIS with a different table. The highest
    ''' band starts at M &gt;= 2.5, so every M of 2.5 or more shares one row, and M below 0.5 again
    ''' falls through to the default 0. Example: M = 1.1 meets &gt;= 1; N = 9 fails &lt;= 8, meets
    ''' &lt;= 9 and returns 3.15.
    ''' </summary>
    Function GetDRE_45DegreeModule(M As Double, N As Integer) As Double


        Select Case M

            Case Is >= 2.5

                ' N bounds in this band reach 98; N of 99 or more gets 6.
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 9
                    Case Is <= 7
                        GetDRE_45DegreeModule = 8.5
                    Case Is <= 8
                        GetDRE_45DegreeModule = 8
                    Case Is <= 10
                        GetDRE_45DegreeModule = 7.5
                    Case Is <= 13
                        GetDRE_45DegreeModule = 7.1
                    Case Is <= 24
                        GetDRE_45DegreeModule = 6.7
                    Case Is <= 98
                        GetDRE_45DegreeModule = 6.3
                    Case Else
                        GetDRE_45DegreeModule = 6
                End Select

            ' This band has no separate N <= 8 tier, so N = 8 falls into <= 11 and gives 6.
            ' GetDRE_45DegreeJIS returns 6.3 for the same inputs.
            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 7.1
                    Case Is <= 7
                        GetDRE_45DegreeModule = 6.7
                    Case Is <= 11
                        GetDRE_45DegreeModule = 6
                    Case Is <= 15
                        GetDRE_45DegreeModule = 5.6
                    Case Is <= 30
                        GetDRE_45DegreeModule = 5.3
                    Case Else
                        GetDRE_45DegreeModule = 5
                End Select

            Case Is >= 1.75
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 6.3
                    Case Is <= 7
                        GetDRE_45DegreeModule = 6
                    Case Is <= 8
                        GetDRE_45DegreeModule = 5.6
                    Case Is <= 10
                        GetDRE_45DegreeModule = 5.3
                    Case Is <= 13
                        GetDRE_45DegreeModule = 5
                    Case Is <= 22
                        GetDRE_45DegreeModule = 4.75
                    Case Else
                        GetDRE_45DegreeModule = 4.5
                End Select

            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 5.3
                    Case Is <= 7
                        GetDRE_45DegreeModule = 5
                    Case Is <= 8
                        GetDRE_45DegreeModule = 4.75
                    Case Is <= 11
                        GetDRE_45DegreeModule = 4.5
                    Case Is <= 16
                        GetDRE_45DegreeModule = 4.25
                    Case Is <= 38
                        GetDRE_45DegreeModule = 4
                    Case Else
                        GetDRE_45DegreeModule = 3.75
                End Select

            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 4.5
                    Case Is <= 7
                        GetDRE_45DegreeModule = 4.25
                    Case Is <= 9
                        GetDRE_45DegreeModule = 4
                    Case Is <= 11
                        GetDRE_45DegreeModule = 3.75
                    Case Is <= 17
                        GetDRE_45DegreeModule = 3.55
                    Case Is <= 39
                        GetDRE_45DegreeModule = 3.35
                    Case Else
                        GetDRE_45DegreeModule = 3.15
                End Select

            ' The tiers jump from <= 6 straight to <= 8, so N = 7 and N = 8 both give 3.35 here,
            ' while GetDRE_45DegreeJIS gives 3.55 for N = 7.
            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 3.75
                    Case Is <= 8
                        GetDRE_45DegreeModule = 3.35
                    Case Is <= 9
                        GetDRE_45DegreeModule = 3.15
                    Case Is <= 13
                        GetDRE_45DegreeModule = 3
                    Case Is <= 21
                        GetDRE_45DegreeModule = 2.8
                    Case Else
                        GetDRE_45DegreeModule = 2.65

                End Select

            Case Is >= 0.75
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 2.8
                    Case Is <= 7
                        GetDRE_45DegreeModule = 2.65
                    Case Is <= 8
                        GetDRE_45DegreeModule = 2.5
                    Case Is <= 10
                        GetDRE_45DegreeModule = 2.36
                    Case Is <= 14
                        GetDRE_45DegreeModule = 2.24
                    Case Is <= 24
                        GetDRE_45DegreeModule = 2.12
                    Case Else
                        GetDRE_45DegreeModule = 2
                End Select

            ' Last band; M below 0.5 matches nothing and the function returns 0, as in the other
            ' lookups.
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeModule = 2
                    Case Is <= 7
                        GetDRE_45DegreeModule = 1.8
                    Case Is <= 9
                        GetDRE_45DegreeModule = 1.7
                    Case Is <= 12
                        GetDRE_45DegreeModule = 1.6
                    Case Is <= 19
                        GetDRE_45DegreeModule = 1.5
                    Case Else
                        GetDRE_45DegreeModule = 1.4
                End Select


        End Select
    End Function

    ''' <summary>
    ''' Parallels GetDRE_45DegreeModule with the same M thresholds, but several cells differ, so
    ''' merging the two would change results. For M = 2.5 and N = 14 this table gives 7.1 while the
    ''' other gives 6.7. For M = 1.5 and N = 6 it gives 5.6 against 5.3.
    ''' </summary>
    Function GetDRE_45DegreeJIS(M As Double, N As Integer) As Double


        Select Case M


            Case Is >= 2.5

                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 9
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 8.5
                    Case Is <= 8
                        GetDRE_45DegreeJIS = 8
                    Case Is <= 10
                        GetDRE_45DegreeJIS = 7.5
                    Case Is <= 14
                        GetDRE_45DegreeJIS = 7.1
                    Case Is <= 24
                        GetDRE_45DegreeJIS = 6.7
                    Case Is <= 98
                        GetDRE_45DegreeJIS = 6.3
                    Case Else
                        GetDRE_45DegreeJIS = 6
                End Select

            Case Is >= 2
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 7.1
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 6.7
                    Case Is <= 8
                        GetDRE_45DegreeJIS = 6.3
                    Case Is <= 11
                        GetDRE_45DegreeJIS = 6
                    Case Is <= 16
                        GetDRE_45DegreeJIS = 5.6
                    Case Is <= 30
                        GetDRE_45DegreeJIS = 5.3
                    Case Else
                        GetDRE_45DegreeJIS = 5
                End Select

            Case Is >= 1.75
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 6.3
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 6
                    Case Is <= 8
                        GetDRE_45DegreeJIS = 5.6
                    Case Is <= 10
                        GetDRE_45DegreeJIS = 5.3
                    Case Is <= 14
                        GetDRE_45DegreeJIS = 5
                    Case Is <= 22
                        GetDRE_45DegreeJIS = 4.75
                    Case Else
                        GetDRE_45DegreeJIS = 4.5
                End Select

            Case Is >= 1.5
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 5.6
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 5
                    Case Is <= 8
                        GetDRE_45DegreeJIS = 4.75
                    Case Is <= 11
                        GetDRE_45DegreeJIS = 4.5
                    Case Is <= 16
                        GetDRE_45DegreeJIS = 4.25
                    Case Is <= 39
                        GetDRE_45DegreeJIS = 4
                    Case Else
                        GetDRE_45DegreeJIS = 3.75
                End Select

            ' For N <= 6 this band gives 4.75 where GetDRE_45DegreeModule gives 4.5, and the next
            ' tier drops straight to 4.25.
            Case Is >= 1.25
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 4.75
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 4.25
                    Case Is <= 9
                        GetDRE_45DegreeJIS = 4
                    Case Is <= 11
                        GetDRE_45DegreeJIS = 3.75
                    Case Is <= 17
                        GetDRE_45DegreeJIS = 3.55
                    Case Is <= 39
                        GetDRE_45DegreeJIS = 3.35
                    Case Else
                        GetDRE_45DegreeJIS = 3.15
                End Select

            Case Is >= 1
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 3.75
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 3.55
                    Case Is <= 8
                        GetDRE_45DegreeJIS = 3.35
                    Case Is <= 9
                        GetDRE_45DegreeJIS = 3.15
                    Case Is <= 13
                        GetDRE_45DegreeJIS = 3
                    Case Is <= 21
                        GetDRE_45DegreeJIS = 2.8
                    Case Else
                        GetDRE_45DegreeJIS = 2.65

                End Select

            ' For M from 0.75 up to but not including 1, with N <= 6, this table returns 3 where
            ' GetDRE_45DegreeModule returns 2.8.
            Case Is >= 0.75
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 3
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 2.65
                    Case Is <= 8
                        GetDRE_45DegreeJIS = 2.5
                    Case Is <= 10
                        GetDRE_45DegreeJIS = 2.36
                    Case Is <= 14
                        GetDRE_45DegreeJIS = 2.24
                    Case Is <= 24
                        GetDRE_45DegreeJIS = 2.12
                    Case Else
                        GetDRE_45DegreeJIS = 2

                End Select

            ' M below 0.5 matches no band and leaves the default 0. The last tier here starts
            ' after 20, so N = 20 gives 1.5 in this table but 1.4 in GetDRE_45DegreeModule.
            Case Is >= 0.5
                Select Case N
                    Case Is <= 6
                        GetDRE_45DegreeJIS = 2
                    Case Is <= 7
                        GetDRE_45DegreeJIS = 1.8
                    Case Is <= 9
                        GetDRE_45DegreeJIS = 1.7
                    Case Is <= 12
                        GetDRE_45DegreeJIS = 1.6
                    Case Is <= 20
                        GetDRE_45DegreeJIS = 1.5
                    Case Else
                        GetDRE_45DegreeJIS = 1.4
                End Select

        End Select


    End Function

    ''' <summary>
    ''' objMe is untyped, so the members read below are resolved by late binding at run time, and an
    ''' object lacking them raises an exception. A Spur is judged by its own blnSplineAsBore flag.
    ''' Any other object is classed by whether Name_Component contains "Pinion", then judged by the
    ''' matching pinion or gear checkbox state on DefaultGTX. When the chosen flag is False, the
    ''' function name is never assigned and Nothing is returned, so callers must handle Nothing. Any
    ''' object returned is DefaultGTX.objSplineINT.
    ''' </summary>
    Function GetChildBoreObject(objMe) As Object

        If TypeOf objMe Is Spur Then
            ' Exit Function on the same line returns at once after the assignment, so no later
            ' branch can overwrite the result.
            If objMe.blnSplineAsBore Then GetChildBoreObject = DefaultGTX.objSplineINT : Exit Function
        ElseIf InStr(objMe.Name_Component, "Pinion") <> 0 Then
            If DefaultGTX.chkPinionSplineJoined_Checked Then GetChildBoreObject = DefaultGTX.objSplineINT : Exit Function
        Else
            ' Every object that is neither a Spur nor has "Pinion" in its name is governed by the
            ' gear checkbox, including objects whose name is empty.
            If DefaultGTX.chkGearSplineJoined_Checked Then GetChildBoreObject = DefaultGTX.objSplineINT : Exit Function
        End If


    End Function


    ''' <summary>
    ''' Builds a new string one character at a time with 1-based Mid. Each listed character is
    ''' swapped for a substitute and every other character is copied unchanged. Empty input, or
    ''' Nothing (for which Len returns 0), skips the loop and returns an empty string. Example:
    ''' "M2.5-20 (A)" becomes "M2_5_20 [A]".
    ''' </summary>
    Function aiStripIllegalCharacters(strIn As String) As String
    'Replace characters that are not allowed in a file name
        Dim intLen, intCount As Integer
        Dim strOut As String = ""
        intLen = Len(strIn)

        ' The loop is 1-based to match Mid, and running to Len visits every character exactly
        ' once.
        For intCount = 1 To intLen


            ' Each branch appends at most one character, so the output is never longer than the
            ' input. A "." may append nothing and make it shorter.
            Select Case Mid(strIn, intCount, 1)
                Case "/"
                    strOut = strOut & "_"
                Case ","
                    strOut = strOut & " "
                Case "("
                    strOut = strOut & "["
                Case ")"
                    strOut = strOut & "]"
                ' Hyphens become underscores just as slashes do, so "-" and "/" look the same in
                ' the output.
                Case "-"
                    strOut = strOut & "_"
                Case ";"
                    strOut = strOut & " "
                Case ":"
                    strOut = strOut & " "
                Case "."
                    ' A "." survives only as "_", and only when IsNumeric accepts the previous
                    ' character, as with the digit in "2.5", which becomes "2_5". A "." after any
                    ' other character, or at the start, appends nothing, so "Part.A" becomes
                    ' "PartA". The intCount > 1 test, checked first by AndAlso, keeps Mid from
                    ' being called with a start of 0, which would throw.
                    If intCount > 1 AndAlso IsNumeric(Mid(strIn, intCount - 1, 1)) = True Then strOut = strOut & "_"
                Case Else
                    strOut = strOut & Mid(strIn, intCount, 1)

            End Select

        Next

        aiStripIllegalCharacters = strOut

    End Function

    ''' <summary>
    ''' Looks up a value by grade string and diameter. The outer Select matches TOL against "H6"
    ''' through "H11", and the inner one takes the first diameter band whose upper bound is not
    ''' below Dia_mm. Each band includes its upper bound, so 30 in H6 gives 13 while 30.5 gives 16.
    ''' Unknown grades, diameters of 3 or less and diameters above 3150 all return 0, so a 0 result
    ''' means no table entry applied.
    ''' </summary>
    Function ISOBoreTolerance(Dia_mm As Double, TOL As String) As Double


        ' Grade strings are compared whole. With the default binary comparison, "h7" or "H7 " with
        ' a trailing space reaches Case Else and returns 0.
        Select Case TOL
            Case "H6"

                Select Case Dia_mm
                    ' Diameters of 3 or less, including 0 and negatives, return 0 in this and
                    ' every other grade.
                    Case Is <= 3
                        Return 0

                    Case Is <= 6
                        Return 8
                    Case Is <= 10
                        Return 9
                    Case Is <= 18
                        Return 11
                    Case Is <= 30
                        Return 13
                    Case Is <= 50
                        Return 16
                    Case Is <= 80
                        Return 19
                    Case Is <= 120
                        Return 22
                    Case Is <= 180
                        Return 25
                    Case Is <= 250
                        Return 29
                    Case Is <= 315
                        Return 32
                    Case Is <= 400
                        Return 36
                    Case Is <= 500
                        Return 40
                    Case Is <= 630
                        Return 44
                    Case Is <= 800
                        Return 50
                    Case Is <= 1000
                        Return 56
                    Case Is <= 1250
                        Return 66
                    Case Is <= 1600
                        Return 78
                    Case Is <= 2000
                        Return 92
                    Case Is <= 2500
                        Return 110
                    Case Is <= 3150
                        Return 135
                End Select

                ' Reached only when no inner Case matched, which for ordinary numbers means Dia_mm
                ' above 3150, since every other path returns inside the Select.
                Return 0

            Case "H7"

                ' Example: Dia_mm = 45 fails <= 30, meets <= 50 and returns 25.
                Select Case Dia_mm
                    Case Is <= 3
                        Return 0
                    Case Is <= 6
                        Return 12
                    Case Is <= 10
                        Return 15
                    Case Is <= 18
                        Return 18
                    Case Is <= 30
                        Return 21
                    Case Is <= 50
                        Return 25
                    Case Is <= 80
                        Return 30
                    Case Is <= 120
                        Return 35
                    Case Is <= 180
                        Return 40
                    Case Is <= 250
                        Return 46
                    Case Is <= 315
                        Return 52
                    Case Is <= 400
                        Return 57
                    Case Is <= 500
                        Return 63
                    Case Is <= 630
                        Return 70
                    Case Is <= 800
                        Return 80
                    Case Is <= 1000
                        Return 90
                    Case Is <= 1250
                        Return 105
                    Case Is <= 1600
                        Return 125
                    Case Is <= 2000
                        Return 150
                    Case Is <= 2500
                        Return 175
                    Case Is <= 3150
                        Return 210
                End Select

                Return 0

            Case "H8"

                Select Case Dia_mm
                    Case Is <= 3
                        Return 0
                    Case Is <= 6
                        Return 18
                    Case Is <= 10
                        Return 22
                    Case Is <= 18
                        Return 27
                    Case Is <= 30
                        Return 33
                    Case Is <= 50
                        Return 39
                    Case Is <= 80
                        Return 46
                    Case Is <= 120
                        Return 54
                    Case Is <= 180
                        Return 63
                    Case Is <= 250
                        Return 72
                    Case Is <= 315
                        Return 81
                    Case Is <= 400
                        Return 89
                    Case Is <= 500
                        Return 97
                    Case Is <= 630
                        Return 110
                    Case Is <= 800
                        Return 125
                    Case Is <= 1000
                        Return 140
                    Case Is <= 1250
                        Return 165
                    Case Is <= 1600
                        Return 195
                    Case Is <= 2000
                        Return 230
                    Case Is <= 2500
                        Return 280
                    Case Is <= 3150
                        Return 330
                End Select

                Return 0

            Case "H9"

                Select Case Dia_mm
                    Case Is <= 3
                        Return 0
                    Case Is <= 6
                        Return 30
                    Case Is <= 10
                        Return 36
                    Case Is <= 18
                        Return 43
                    Case Is <= 30
                        Return 52
                    Case Is <= 50
                        Return 62
                    Case Is <= 80
                        Return 74
                    Case Is <= 120
                        Return 87
                    Case Is <= 180
                        Return 100
                    Case Is <= 250
                        Return 115
                    Case Is <= 315
                        Return 130
                    Case Is <= 400
                        Return 140
                    Case Is <= 500
                        Return 155
                    Case Is <= 630
                        Return 175
                    Case Is <= 800
                        Return 200
                    Case Is <= 1000
                        Return 230
                    Case Is <= 1250
                        Return 260
                    Case Is <= 1600
                        Return 310
                    Case Is <= 2000
                        Return 370
                    Case Is <= 2500
                        Return 440
                    Case Is <= 3150
                        Return 540
                End Select

                Return 0

            Case "H10"

                Select Case Dia_mm
                    Case Is <= 3
                        Return 0
                    Case Is <= 6
                        Return 48
                    Case Is <= 10
                        Return 58
                    Case Is <= 18
                        Return 70
                    Case Is <= 30
                        Return 84
                    Case Is <= 50
                        Return 100
                    Case Is <= 80
                        Return 120
                    Case Is <= 120
                        Return 140
                    Case Is <= 180
                        Return 160
                    Case Is <= 250
                        Return 185
                    Case Is <= 315
                        Return 210
                    Case Is <= 400
                        Return 230
                    Case Is <= 500
                        Return 250
                    Case Is <= 630
                        Return 280
                    Case Is <= 800
                        Return 320
                    Case Is <= 1000
                        Return 360
                    Case Is <= 1250
                        Return 420
                    Case Is <= 1600
                        Return 500
                    Case Is <= 2000
                        Return 600
                    Case Is <= 2500
                        Return 700
                    Case Is <= 3150
                        Return 860
                End Select

                Return 0

            ' H11 carries the largest values among these grades at the bands checked, e.g. 160
            ' against 16 for H6 in the band above 30 up to 50.
            Case "H11"
                Select Case Dia_mm
                    Case Is <= 3
                        Return 0
                    Case Is <= 6
                        Return 75
                    Case Is <= 10
                        Return 90
                    Case Is <= 18
                        Return 110
                    Case Is <= 30
                        Return 130
                    Case Is <= 50
                        Return 160
                    Case Is <= 80
                        Return 190
                    Case Is <= 120
                        Return 220
                    Case Is <= 180
                        Return 250
                    Case Is <= 250
                        Return 290
                    Case Is <= 315
                        Return 320
                    Case Is <= 400
                        Return 360
                    Case Is <= 500
                        Return 400
                    Case Is <= 630
                        Return 440
                    Case Is <= 800
                        Return 500
                    Case Is <= 1000
                        Return 560
                    Case Is <= 1250
                        Return 660
                    Case Is <= 1600
                        Return 780
                    Case Is <= 2000
                        Return 920
                    Case Is <= 2500
                        Return 1100
                    Case Is <= 3150
                        Return 1350
                End Select

                Return 0

            ' Any grade string other than the six listed returns 0.
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Band lookup on PitchDiameterMM with inclusive upper bounds. Values of 1 or less and values
    ''' above 180 both return 0, so only diameters above 1 up to 180 give a non-zero value. The
    ''' bands up to 6 and up to 10 both give 4, so the result is flat from just above 3 through 10.
    ''' Example: 25 fails &lt;= 18, meets &lt;= 30 and returns 6.
    ''' </summary>
    Function RingGage_H1_Tolerances(PitchDiameterMM As Double) As Double
        Select Case PitchDiameterMM
            Case Is <= 1
                Return 0
            Case Is <= 3
                Return 3
            Case Is <= 6
                Return 4
            Case Is <= 10
                Return 4
            Case Is <= 18
                Return 5
            Case Is <= 30
                Return 6
            Case Is <= 50
                Return 7
            Case Is <= 80
                Return 8
            Case Is <= 120
                Return 10
            Case Is <= 180
                Return 12
            Case Else
                Return 0
        End Select

    End Function


    ''' <summary>
    ''' ToothThickness matters only once PitchDiameterMM exceeds 10. The number of thickness tiers
    ''' grows with the diameter band: two above 10, three above 18 and four above 30. Thickness
    ''' limits use strict less-than, so a thickness of exactly 3 moves to the next tier. Example:
    ''' PitchDiameterMM = 50 and ToothThickness = 6 fails &lt; 6, meets &lt; 10 and returns 6.
    ''' </summary>
    Function RingAndPlugGage_Z1_Tolerances(PitchDiameterMM As Double, ToothThickness As Double) As Double
        Select Case PitchDiameterMM
            Case Is <= 1
                Return 0
            ' From just above 1 through 10 the result is 4 whatever ToothThickness is.
            Case Is <= 3
                Return 4
            Case Is <= 6
                Return 4
            Case Is <= 10
                Return 4
            Case Is <= 18
                If ToothThickness < 3 Then
                    Return 4
                Else
                    Return 5
                End If
            Case Is <= 30
                If ToothThickness < 3 Then
                    Return 4
                ElseIf ToothThickness < 6 Then
                    Return 5
                Else
                    Return 6
                End If
            ' One band spans everything above 30 up to 180 here, coarser than the diameter bands
            ' of the two H1 functions.
            Case Is <= 180
                If ToothThickness < 3 Then
                    Return 4
                ElseIf ToothThickness < 6 Then
                    Return 5
                ElseIf ToothThickness < 10 Then
                    Return 6
                Else
                    Return 8
                End If
            ' Diameters above 180 return 0 whatever the thickness.
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Uses the same diameter bands as RingGage_H1_Tolerances but with smaller values, including
    ''' the half step 2.5, which needs the Double return type. Values of 1 or less and above 180
    ''' return 0. Example: 100 meets &lt;= 120 and returns 6, against 10 from
    ''' RingGage_H1_Tolerances.
    ''' </summary>
    Function PlugGage_H1_Tolerances(PitchDiameterMM As Double) As Double
        Select Case PitchDiameterMM
            Case Is <= 1
                Return 0
            Case Is <= 3
                Return 2
            Case Is <= 6
                Return 2.5
            Case Is <= 10
                Return 2.5
            Case Is <= 18
                Return 3
            Case Is <= 30
                Return 4
            Case Is <= 50
                Return 4
            Case Is <= 80
                Return 5
            Case Is <= 120
                Return 6
            Case Is <= 180
                Return 8
            ' Diameters above 180 fall through to 0, the same as the lower cut-off at 1, so
            ' callers cannot tell the two ends apart from the result.
            Case Else
                Return 0
        End Select

    End Function


End Module

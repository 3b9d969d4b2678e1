Option Strict Off
Option Explicit On
Partial Module Formulas

    Public Sub CalcTrochoidOffsets(FilletRadius As Double, Points As Integer, FilletCenterY As Double, PitchDiameter As Double, ByRef dblTrochoid(,) As Double)

        Dim Alpha1 As Double
        Dim Alpha2 As Double
        Dim AverageAlpha As Double
        Dim Inch As Double
        Dim X As Double
        Dim Y As Double
        Dim Z As Integer
        Dim intLoopEnd As Integer

        Inch = 0.00003937
        ' Output row 0 is always the fillet bottom at X = 0, one FilletRadius below the fillet
        ' center.
        dblTrochoid(0, 3) = 0.0
        dblTrochoid(0, 4) = FilletCenterY - FilletRadius

        Dim Distance As Double

        intLoopEnd = 2
        For Z = 1 To Points - 3
            If Z = 1 Then
                ' Pulls input row 0 toward the origin by FilletRadius. With a radius of 10 and
                ' FilletRadius 1, the scale is 0.9.
                X = System.Math.Sqrt(dblTrochoid(0, 1) ^ 2 + dblTrochoid(0, 2) ^ 2)
                Y = (X - FilletRadius) / X
                If dblTrochoid(0, 1) > 0 Then
                    dblTrochoid(1, 3) = -Y * dblTrochoid(0, 1)
                    dblTrochoid(1, 4) = Y * dblTrochoid(0, 2)
                Else
                    ' If input row 0 has X <= 0, row 1 is left unwritten and the next stored point
                    ' goes into row 1 instead of row 2.
                    intLoopEnd = 1
                End If
            Else
                Alpha1 = CalculateLineAngle(dblTrochoid(Z - 2, 1), dblTrochoid(Z - 2, 2), dblTrochoid(Z - 1, 1), dblTrochoid(Z - 1, 2))
                Alpha2 = CalculateLineAngle(dblTrochoid(Z - 1, 1), dblTrochoid(Z - 1, 2), dblTrochoid(Z - 0, 1), dblTrochoid(Z - 0, 2))

                ' Averages the directions of the two segments meeting at row Z-1. A mean between
                ' 170 and 190 is folded back by 180, so the offset, taken at AverageAlpha - 90 (a
                ' right-hand normal), stays on one side of the profile. The offset is applied from
                ' row Z-2, one row behind the averaged corner.
                AverageAlpha = (Alpha1 + Alpha2) / 2
                'Average the two line Alphas

                If AverageAlpha > 170 And AverageAlpha < 190 Then AverageAlpha = AverageAlpha - 180

                'Used to be z-1 until 11/21/2005
                X = dblTrochoid(Z - 2, 1) + (System.Math.Cos((AverageAlpha - 90) * PIOVER180)) * FilletRadius
                Y = dblTrochoid(Z - 2, 2) + (System.Math.Sin((AverageAlpha - 90) * PIOVER180)) * FilletRadius
                Distance = System.Math.Sqrt((System.Math.Abs(X) - System.Math.Abs(dblTrochoid(intLoopEnd - 1, 3))) ^ 2 + (System.Math.Abs(Y) - System.Math.Abs(dblTrochoid(intLoopEnd - 1, 4))) ^ 2)

                ' Only points with positive X are kept. They are mirrored to -X, and the output
                ' row advances only on a store, so columns 3 and 4 stay packed with no gaps.
                If X > 0 Then
                    dblTrochoid(intLoopEnd, 3) = -X
                    dblTrochoid(intLoopEnd, 4) = Y
                    intLoopEnd = intLoopEnd + 1
                Else
                    Z = Z + 1 - 1
                End If
            End If
        Next Z

    End Sub

    Public Function GetLineAngle(x1#, Y1#, x2#, Y2#) As Double
        GetLineAngle = CalculateLineAngle(x1, Y1, x2, Y2)
    End Function

    Function CalculateLineLength(x1#, Y1#, x2#, Y2#) As Double
        CalculateLineLength = System.Math.Sqrt((x2 - x1) ^ 2 + (Y2 - Y1) ^ 2)
    End Function

    Function CalculateLineAngle(x1#, Y1#, x2#, Y2#) As Double
        Dim x As Double
        Dim y As Double
        Dim alpha As Double

        x = x2 - x1
        y = Y2 - Y1

        ' Angles are in degrees, in the range (-90, 270], and are not normalized to 0..360.
        ' (0,0)->(-1,1) gives 135, and (0,0)->(1,-1) gives -45.
        If x <> 0 And y <> 0 Then

            alpha = System.Math.Atan(y / x) / PIOVER180

            If x > 0 And y > 0 Then
                CalculateLineAngle = alpha
            ElseIf x < 0 And y > 0 Then
                CalculateLineAngle = 180 + alpha
            ElseIf x < 0 And y < 0 Then
                CalculateLineAngle = 180 + alpha
            ElseIf x > 0 And y < 0 Then
                CalculateLineAngle = alpha
            End If
        Else
            'find out which line is a special case of 0 slope

            If x = 0 Then
                ' A zero-length segment falls into this branch and returns 270.
                If y > 0 Then
                    CalculateLineAngle = 90
                Else
                    CalculateLineAngle = 270
                End If
            ElseIf y = 0 Then
                If x > 0 Then
                    CalculateLineAngle = 0
                Else
                    CalculateLineAngle = 180
                End If
            End If
        End If

    End Function

    Public Sub GetFilletCenter(PitchDiameter As Double, SpaceWidth As Double, FilletRadius As Double, Dedendum As Double, PA As Double, ByRef X As Double, ByRef Y As Double)

        Dim a As Double
        Dim b As Double

        ' The fillet center sits FilletRadius above the root circle.
        Y = PitchDiameter / 2 - (Dedendum) + FilletRadius
        X = SpaceWidth / 2
        ' Example: PA 20 and FilletRadius 0.1 give a = 0.1064. A dedendum of 1.25 gives b = 1.15 *
        ' 0.364 = 0.4186.
        a = FilletRadius / System.Math.Cos(PA * PIOVER180)
        b = (Dedendum - FilletRadius) * System.Math.Tan(PA * PIOVER180)
        'the hard part
        X = X - a - b

    End Sub

    Function GetTIF(PA As Double, N As Integer, b As Double, rc As Double, P As Double, Inch As Single) As Double
        'returns the True Involute Form of a tooth
        Dim x As Double

        ' b and rc are passed ByVal, so this rescaling by P/Inch does not reach the caller.
        b = b * P / Inch
        rc = rc * P / Inch

        ' Example: PA 20, N 20, dedendum coefficient 1.25 and fillet coefficient 0.3 give x =
        ' 0.36397 - 0.2 * 1.63757 = 0.03646.
        x = System.Math.Tan(PA * PIOVER180) - 4 / N * ((b - rc) / System.Math.Sin(2 * PA * PIOVER180) + rc / (2 * System.Math.Cos(PA * PIOVER180)))
        x = System.Math.Atan(x)

        ' This is the base diameter divided by cos(x). With the numbers above and P = 1, 18.794 /
        ' 0.99934 gives 18.806 before the Inch factor.
        GetTIF = N * System.Math.Cos(PA * PIOVER180) / (P * System.Math.Cos(x)) * Inch

    End Function

    Public Function GetNextSmallerTrochoid(TIFRadius As Double, ByRef dblTrochoid(,) As Double) As Integer

        Dim n As Short
        Dim r As Double
        Dim intReturn As Integer

        ' Scans rows 0..150, so the array must have at least 151 rows. It returns 0 both when no
        ' point lies beyond TIFRadius and when row 0 already does.
        For n = 0 To 150
            r = System.Math.Sqrt(dblTrochoid(n, 3) ^ 2 + dblTrochoid(n, 4) ^ 2)
            If r > TIFRadius Then
                intReturn = (n - 1)
                If intReturn < 0 Then intReturn = 0
                Exit For
            End If
        Next

        GetNextSmallerTrochoid = intReturn
    End Function

    Public Function GetNearestTrochoid(Radius As Double, intInvolute As Integer, dblX As Array, ByRef dblTrochoid(,) As Double) As Integer

        Dim intReturn As Integer
        Dim intLast As Integer

        Dim r As Double
        Dim n As Integer

        Dim i As Integer
        Dim intStep As Integer
        Dim TrochAngle As Double
        Dim InvAngle As Double

        For n = 0 To 150
            r = System.Math.Sqrt(dblTrochoid(n, 3) ^ 2 + dblTrochoid(n, 4) ^ 2)
            If Radius < r Then
                intReturn = (n - 4)
                If intReturn < 0 Then intReturn = 0
                Exit For
            End If

        Next

        ' If no radius in rows 0..150 exceeds Radius, n is 151 here. The next loop then reads up
        ' to row 151.
        intLast = n - 1
        For n = 1 To intLast
            InvAngle = CalculateLineAngle(dblX(intInvolute, 1), dblX(intInvolute, 2), dblTrochoid(n + 1, 3), dblTrochoid(n + 1, 4))
            TrochAngle = CalculateLineAngle(dblTrochoid(n + 1, 3), dblTrochoid(n + 1, 4), dblTrochoid(n, 3), dblTrochoid(n, 4))

            ' The first trochoid segment that turns below the line to the involute point replaces
            ' the radius-based guess from the loop above.
            If TrochAngle < InvAngle Then
                intReturn = n
                If intReturn < 0 Then intReturn = 0
                Exit For
            End If
        Next

        n = 2

        ' When intReturn is 4 or more, the return value is the new last row after compaction, not
        ' the original row index.
        If intReturn >= 4 Then
            ' Double-to-Integer assignment rounds to even. intReturn = 60 gives 57/18 = 3.17, so
            ' the step is 3.
            intStep = (intReturn - 3) / 18
            If intStep < 1 Then intStep = 1

            ' Thins rows 2..intReturn-3 to about 18 points in place. The write row never passes
            ' the read row, so no source row is overwritten before it is copied. Columns 1 and 2
            ' are untouched.
            For i = 2 To intReturn - 3 Step intStep
                dblTrochoid(n, 3) = dblTrochoid(i, 3)
                dblTrochoid(n, 4) = dblTrochoid(i, 4)
                n = n + 1
            Next
            ' The last three rows before the match are always kept unthinned, so the segment next
            ' to the involute keeps full resolution.
            dblTrochoid(n, 4) = dblTrochoid(intReturn - 2, 4)
            dblTrochoid(n, 3) = dblTrochoid(intReturn - 2, 3)
            n = n + 1

            dblTrochoid(n, 4) = dblTrochoid(intReturn - 1, 4)
            dblTrochoid(n, 3) = dblTrochoid(intReturn - 1, 3)
            n = n + 1

            dblTrochoid(n, 4) = dblTrochoid(intReturn, 4)
            dblTrochoid(n, 3) = dblTrochoid(intReturn, 3)

            intReturn = n
        End If

        GetNearestTrochoid = intReturn

    End Function

    Public Function GetNearestInvolutePoint(TIFDiameter As Double, ByVal dblX As Array) As Integer

        Dim r As Double
        Dim i As Integer

        For i = 1 To 120
            r = System.Math.Sqrt(dblX(i, 1) ^ 2 + dblX(i, 2) ^ 2)

            'this has been reset so that a longer TIF can be obtained to overcome a
            'glitch in the Trochoid's line intersection

            If TIFDiameter / 2 - 0.00001 > r Then

                ' Returns the row just outside the TIF circle. A hit at row 1, or no hit in rows
                ' 1..120, both return 0.
                GetNearestInvolutePoint = i - 1
                Exit Function
            End If
        Next

        GetNearestInvolutePoint = 0

    End Function

    Public Sub FindIntersectingLines(ByRef IntersectionX As Double, ByRef IntersectionY As Double, ByVal dblTrochoid As Array, ByVal dblX As Array, ByRef intInvolute As Integer, ByRef intTrochoid As Integer, ByRef IntersectionFound As Boolean, Points As Integer, intStep As Integer)
        'this sub tests all lines together to see if there are any intersections
        'start at lowest numbers (furthest from center first).

        Dim j As Integer
        Dim i As Integer

        IntersectionFound = False

        ' Involute segments are tested from intStep-4 down to 1, and the first hit wins. If there
        ' is no hit, IntersectionX and IntersectionY keep the last computed pair.
        For j = intStep - 4 To 1 Step -1
            ' A segment whose coordinates sum to zero is skipped, the same as unfilled rows.
            If dblX(j, 1) + dblX(j, 2) + dblX(j + 1, 1) + dblX(j + 1, 2) <> 0 Then
                ' Each segment reads row i + 1, so the trochoid array needs Points + 1 rows.
                For i = 1 To Points
                    If dblTrochoid(i, 3) + dblTrochoid(i, 4) <> 0 And dblTrochoid(i + 1, 3) + dblTrochoid(i + 1, 4) <> 0 Then
                        Call GetIntersection(dblX(j, 1), dblX(j, 2), dblX(j + 1, 1), dblX(j + 1, 2), dblTrochoid(i, 3), dblTrochoid(i, 4), dblTrochoid(i + 1, 3), dblTrochoid(i + 1, 4), IntersectionX, IntersectionY)
                        Call CheckIntersection(dblX(j, 1), dblX(j, 2), dblX(j + 1, 1), dblX(j + 1, 2), dblTrochoid(i, 3), dblTrochoid(i, 4), dblTrochoid(i + 1, 3), dblTrochoid(i + 1, 4), IntersectionX, IntersectionY, IntersectionFound)
                        If IntersectionFound Then
                            intInvolute = j
                            intTrochoid = i
                            j = 0
                            i = Points + 1
                            Exit Sub
                        End If
                    End If
                Next i
            End If
        Next j

    End Sub

    Public Sub GetIntersection(x1#, Y1#, x2#, Y2#, x3#, Y3#, x4#, y4#, ByRef IntersectionX As Double, ByRef IntersectionY As Double)

        'x1 is the point at the beginning of the first line
        'x2 is the point at the end of the first line
        'x3 is the point at the beginning of the second line
        'x4 is the point at the end of the second line

        Dim Crap As Integer

        Dim m1 As Double
        Dim b1 As Double
        Dim m2 As Double
        Dim b2 As Double
        Dim b3 As Double
        Dim b4 As Double

        If x2 - x1 <> 0 Then
            If x2 - x1 <> 0 Then
                m1 = (Y2 - Y1) / (x2 - x1)
            Else
                Exit Sub
            End If
            ' b1 is the line's X intercept and b2 its Y intercept. Y is solved from the X
            ' intercepts and X from the Y intercepts.
            b1 = x1 - Y1 / m1
            b2 = Y1 - m1 * x1
        Else
            'go here is vertical line
            Crap = Crap                 'get rid of warning stuff
            IntersectionX = x1
            If x4 - x3 <> 0 Then
                m2 = (y4 - Y3) / (x4 - x3)
            Else
                Exit Sub
            End If
            IntersectionY = Y3 + m2 * (x1 - x3)
            Exit Sub
        End If

        If x4 - x3 <> 0 Then
            m2 = (y4 - Y3) / (x4 - x3)
            b3 = x3 - Y3 / m2
            b4 = Y3 - m2 * x3
        Else
            'this is if line 2 is vert
            Crap = Crap                 'warning stuff
            IntersectionY = Y1 + m1 * (x3 - x1)
            b4 = Y3 - m2 * x3
            IntersectionX = x3
            Exit Sub
        End If

        ' Example: (0,0)-(2,2) and (0,2)-(2,0) give m1 = 1, m2 = -1, b3 = b4 = 2, so the
        ' intersection is (1,1). Parallel lines divide by zero and give Infinity or NaN, which the
        ' range checks in CheckIntersection then reject.
        IntersectionY = (b3 - b1) / ((1 / m1) - (1 / m2))
        IntersectionX = (b4 - b2) / (m1 - m2)
        If m1 = 0 Then IntersectionY = Y1
        If m2 = 0 Then IntersectionY = Y3

    End Sub


    Public Sub CheckIntersection(ByVal x1 As Double, ByVal Y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal Y3 As Double, ByVal x4 As Double, ByVal y4 As Double, IntX As Double, IntY As Double, ByRef LinesIntersect As Boolean)

        'x1 is the point at the beginning of the first line
        'x2 is the point at the end of the first line
        'x3 is the point at the beginning of the second line
        'x4 is the point at the end of the second line

        Dim x As Boolean
        Dim y As Boolean
        Dim z As Boolean
        Dim a As Boolean

        LinesIntersect = False
        x = False
        y = False
        z = False
        a = False

        ' An inclusive bounding-box test on both segments. A segment with equal X ends or equal Y
        ' ends passes only on an exact match.
        If x1 > x2 Then
            If IntX >= x2 And IntX <= x1 Then x = True
        ElseIf x1 < x2 Then
            If IntX <= x2 And IntX >= x1 Then x = True
        Else
            'if line was vertical, the intersection must lie on it
            If IntX = x1 Then x = True
        End If

        If x = False Then Exit Sub

        'see if intersection is inbetween first line
        If Y1 > Y2 Then
            If IntY >= Y2 And IntY <= Y1 Then y = True
        ElseIf Y1 < Y2 Then
            If IntY <= Y2 And IntY >= Y1 Then y = True
        Else
            'if line was horizontal, the intersection must lie on it
            If IntY = Y1 Then y = True
        End If

        If y = False Then Exit Sub

        If x3 > x4 Then
            If IntX >= x4 And IntX <= x3 Then z = True
        ElseIf x3 < x4 Then
            If IntX <= x4 And IntX >= x3 Then z = True
        Else
            'if line was vertical, the intersection must lie on it
            If IntX = x3 Then z = True
        End If

        If z = False Then Exit Sub

        'see if intersection is inbetween second line
        If Y3 > y4 Then
            If IntY >= y4 And IntY <= Y3 Then a = True
        ElseIf Y3 < y4 Then
            If IntY <= y4 And IntY >= Y3 Then a = True
        Else
            'if line was horizontal, the intersection must lie on it
            If IntY = Y3 Then a = True
        End If

        If a = False Then Exit Sub

        If x And z And y And a = True Then LinesIntersect = True

    End Sub

    ''' <summary>
    ''' Law of cosines, with the result in radians. Sides 5, 3, 4 give pi/2. Sides that cannot form
    ''' a triangle give NaN.
    ''' </summary>
    Public Function ObliqueTriangleSolveA(a As Double, b As Double, c As Double) As Double
        'Given are the lengths of the 3 sides (a,b,c)
        'This function solves for Angle A

        ObliqueTriangleSolveA = System.Math.Acos((b ^ 2 + c ^ 2 - a ^ 2) / (2 * b * c))

    End Function

    'THE FOLLOWING FUNCTIONS USE ARGUMENTS AND RETURN VALUES IN RADIANS

    Public Function ObliqueTriangleSolvec(A As Double, _a As Double, _b As Double) As Double
        'Given are the length of _a, _b, and Angle A.
        'This function solve for side c.

        Dim theta As Double
        Dim c As Double
        Dim Bangle As Double

        ' Law of sines gives the sine of the angle opposite _b as sin(A) * _b / _a.
        theta = ArcSin(System.Math.Sin(A) / _a * _b)

        Bangle = Math.PI - (A + theta)
        c = _a / System.Math.Sin(A) * System.Math.Sin(Bangle)

        ObliqueTriangleSolvec = c

    End Function

    ''' <summary>
    ''' Law of cosines. Sides 3 and 4 with C = pi/2 give 5.
    ''' </summary>
    Public Function ObliqueTriangleSolvecGivenCab(Crad As Double, a As Double, b As Double) As Double

        'Given are the length of a, b, and Angle C.
        'This function solve for side c.

        ObliqueTriangleSolvecGivenCab = System.Math.Sqrt(a ^ 2 + b ^ 2 - 2 * a * b * System.Math.Cos(Crad))

    End Function

    Public Function Log10(X As Double) As Double
        ' Zero gives -Infinity and negative input gives NaN. No exception is thrown.
        Log10 = (System.Math.Log(X)) / System.Math.Log(10)
    End Function

    ''' <summary>
    ''' intIN / 2 is a Double, and CInt rounds half to even. 3 / 2 = 1.5 gives 2, and 4 &lt;&gt; 3,
    ''' so 3 is odd.
    ''' </summary>
    Public Function IsEven(intIN As Integer) As Boolean
        'tests to see if a number is even

        If intIN = CInt(intIN / 2) * 2 Then
            'its even
            IsEven = True
        Else
            'its odd
            IsEven = False
        End If

    End Function

    Public Function IsOdd(intIN As Integer) As Boolean
        'tests to see if a number is odd

        If intIN = CInt(intIN / 2) * 2 Then
            'its even
            IsOdd = False
        Else
            'its odd
            IsOdd = True
        End If

    End Function


    Function TestCenterDistance(ByVal G As Spur, myParent As Spur, ByVal Dist As Double) As Double

        'for centered teeth this is used for both Spur and Helical

        Dim alpha As Double
        Dim DiametralPitch As Double
        Dim InvolutePhi As Double
        Dim RollAngle As Double
        Dim BaseRadius As Double

        Dim ReturnValue As Double

        Dim BestLiveCP As Double
        Dim LowestBestLiveCP As Double
        Dim CP_Increment As Double
        Dim OriginalMidPatameter As Double
        Dim InvolutePhi2 As Double
        Dim CP As Double
        Dim ROT As Double

        ReturnValue = 0.0

        LowestBestLiveCP = 0.0

        alpha = myParent.dblPressureAngle * PIOVER180
        DiametralPitch = myParent.dblDiametralPitch
        CP_Increment = G.dblCirclePitch * 0.01
        InvolutePhi = System.Math.Tan(alpha) - alpha                '5.19.2004

        ROT = (myParent.dblToothThickness + myParent.dblBacklash) / myParent.Inch

        'this tests all points between two circular pitches
        If G.External_Internal_Rack = Spur.ExternalInternalRack.External And myParent.External_Internal_Rack = Spur.ExternalInternalRack.External Then

            'try again with smaller increments until it gets pretty close
            Do
                ' Setting CP to the end value ends this pass at its first crossing of Dist. The
                ' next pass restarts one step back with a tenth of the step.
                For CP = LowestBestLiveCP To G.dblCirclePitch * 2 Step CP_Increment
                    RollAngle = InvolutePhi + (DiametralPitch * (ROT + CP) - System.Math.PI) / (myParent.intNumberOfTeeth + G.intNumberOfTeeth)
                    ' (N1 + N2) / (2 * DiametralPitch) is the sum of both pitch radii.
                    BaseRadius = (myParent.intNumberOfTeeth + G.intNumberOfTeeth) / (2 * DiametralPitch)
                    InvolutePhi2 = Involute(RollAngle)
                    ReturnValue = System.Math.Cos(myParent.dblPressureAngle * PIOVER180) / System.Math.Cos(InvolutePhi2) * BaseRadius * G.Inch
                    If ReturnValue > Dist Then
                        BestLiveCP = CP
                        CP = G.dblCirclePitch * 2
                    End If
                Next

                ' BestLiveCP is never reset between passes, so it is zero here only if no pass has
                ' found a crossing.
                If BestLiveCP = 0 And CP_Increment < 0.00001 Then Exit Do           'This is the exit point

                LowestBestLiveCP = BestLiveCP - CP_Increment
                CP_Increment = CP_Increment / 10

            Loop Until CP_Increment < 0.00000001

            'before it can yield the circular pitch, the original offset must be added back in
            OriginalMidPatameter = (BestLiveCP - G.dblCirclePitch / 2 / G.Inch + G.dblBacklash) / 2
            OriginalMidPatameter = OriginalMidPatameter / System.Math.Tan(alpha)
            TestCenterDistance = OriginalMidPatameter * DiametralPitch         'and finally

        Else
            ' Only an external gear paired with an external gear is computed. Any other pairing
            ' returns 0.
            TestCenterDistance = 0
        End If
    End Function

    Public Function GetTrueInvoluteFormDiameter(S As Object) As Double
        Dim d As Double
        Dim C As Double
        'returns TrueInvoluteFormDiameter

        C = 0

        Try
            ' S is late-bound. An object without dblFilletCoef throws here, and the function
            ' returns 0.
            C = S.dblFilletCoef            'used to say dblFilletRadius /inch
        Catch ex As Exception
            GetTrueInvoluteFormDiameter = 0
            Exit Function
        End Try

        ' Each branch uses the same form as GetTIF, with the dedendum coefficient reduced by the
        ' addendum modification. Worm gears use the wheel's modification.
        If TypeOf S Is WormGearSet Then
            With CType(S, WormGearSet)
                d = System.Math.Tan(.dblPressureAngle * PIOVER180) - 4 / .intNumberOfTeeth * ((.dblAddendumCoef + .dblClearanceCoef - .dblAddModCoef_Wheel - C) / System.Math.Sin(2 * .dblPressureAngle * PIOVER180) + C / (2 * System.Math.Cos(.dblPressureAngle * PIOVER180)))
            End With
        ElseIf TypeOf S Is Spur Then
            With CType(S, Spur)
                If .External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    d = System.Math.Tan(S.dblPressureAngle * PIOVER180) - 4 / .intNumberOfTeeth * ((.dblAddendumCoef + .dblClearanceCoef - .dblAddModCoef - C) / System.Math.Sin(2 * .dblPressureAngle * PIOVER180) + C / (2 * System.Math.Cos(.dblPressureAngle * PIOVER180)))
                ElseIf .External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    Dim R As Double
                    ' Internal gears use a separate estimate and return early. Racks return 0.
                    R = dblRollAngle(.dblMajorDiameter / 2 - .dblFilletRadius, .dblBaseDiameter)

                    d = .dblMajorDiameter - (.dblFilletRadius - .dblFilletRadius * System.Math.Tan(R * PIOVER180 / 1.5)) * 2
                    GetTrueInvoluteFormDiameter = d
                    Exit Function
                Else
                    GetTrueInvoluteFormDiameter = 0
                    Exit Function
                End If
            End With

        ElseIf TypeOf S Is SplineExternal Then
            With CType(S, SplineExternal)
                d = System.Math.Tan(.dblPressureAngle * PIOVER180) - 4 / .intNumberOfTeeth * ((.dblAddendumCoef + .dblClearanceCoef - .dblAddModCoef - C) / System.Math.Sin(2 * .dblPressureAngle * PIOVER180) + C / (2 * System.Math.Cos(.dblPressureAngle * PIOVER180)))
            End With
        Else
            d = Math.Tan(S.dblPressureAngle * PIOVER180) - 4 / S.intNumberOfTeeth * ((S.dblAddendumCoef + S.dblClearanceCoef - S.dblAddModCoef - C) / System.Math.Sin(2 * S.dblPressureAngle * PIOVER180) + C / (2 * System.Math.Cos(S.dblPressureAngle * PIOVER180)))
        End If

        ' Late-bound members that are missing throw here and yield 0.
        Try
            d = System.Math.Atan(d)
            GetTrueInvoluteFormDiameter = S.intNumberOfTeeth * System.Math.Cos(S.dblPressureAngle * PIOVER180) / (S.dblDiametralPitch * System.Math.Cos(d)) * S.inch
        Catch ex As Exception
            GetTrueInvoluteFormDiameter = 0
            Exit Function
        End Try

    End Function

    Function GreaterValue(Dim1 As Double, Dim2 As Double) As Double

        'compares two values and returns the greater of the two
        If Dim1 > Dim2 Then
            GreaterValue = Dim1
        Else
            GreaterValue = Dim2
        End If

    End Function

    Function LesserValue(Dim1 As Double, Dim2 As Double) As Double

        'compares two values and returns the lesser of the two
        If Dim1 < Dim2 Then
            LesserValue = Dim1
        Else
            LesserValue = Dim2
        End If

    End Function

    Public Function GetPlanetAnglePosByDeg(dblTotalTeeth As Double, Pos As Short, Positions As Short) As Single
        Dim Answer As Short

        If Pos = 0 Then
            GetPlanetAnglePosByDeg = 0
            Exit Function
        End If

        If dblTotalTeeth > 99999 Then
            GetPlanetAnglePosByDeg = 0
            Exit Function
        End If

        ' Snaps the planet to a whole tooth and rounds half to even. 100 teeth with Pos 1 of 3
        ' gives 33 teeth, which is 118.8 degrees.
        Answer = System.Math.Round(dblTotalTeeth / (Positions / Pos), 0)

        GetPlanetAnglePosByDeg = Answer / dblTotalTeeth * 360
    End Function

    Function GetSpanNumberOfTeethDIN(S As Spur) As Integer
        Dim gamma As Double
        Dim zb As Double
        Dim at As Double
        Dim intSpan As Integer

        zb = S.intNumberOfTeeth * (INV(S.dblPressureAngle * PIOVER180) / INV(S.dblNormalPressureAngle * PIOVER180))
        gamma = Math.Atan((S.intNumberOfTeeth + 2 * S.dblAddModCoef * Math.Cos(S.dblHelicalAngle * PIOVER180)) / S.intNumberOfTeeth * Math.Tan(S.dblHelicalAngle * PIOVER180))
        at = ArcCos(Math.Cos(S.dblNormalPressureAngle * PIOVER180) * Math.Cos(S.dblHelicalAngle * PIOVER180) / (Math.Cos(gamma) * (1 + 2 * (S.dblAddModCoef / S.intNumberOfTeeth) * Math.Cos(S.dblHelicalAngle * PIOVER180))))

        Try
            ' CInt rounds half to even after the +0.5, so 2.3 gives 3, 2.0 gives 2 and 3.0 gives
            ' 4. If the conversion throws, intSpan stays 0.
            intSpan = CInt((zb / Math.PI) * (Math.Tan(at) - 2 * (S.dblAddModCoef / zb) * Math.Tan(S.dblNormalPressureAngle * PIOVER180) - INV(S.dblNormalPressureAngle * PIOVER180)) + 0.5)
        Catch ex As Exception

        End Try

        ' Internal gears get one more span tooth.
        If S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            Return intSpan + 1
        Else
            Return intSpan
        End If

    End Function

End Module

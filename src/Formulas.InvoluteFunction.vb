' Gear and spline geometry helpers: small trigonometric functions, the involute function and its
' numeric inverse, a tip-diameter search, builders for SAE spline and cycloidal tooth outlines,
' and a tolerance rounding rule. The numeric searches share one pattern. They scan with a fixed
' step until a condition flips, restart one step before the flip, divide the step by ten, and stop
' once the step drops below 1e-7. The outline builders resize a ByRef Double array and fill it
' with interleaved x,y pairs. Object parameters are read through late binding, so the passed
' object must expose the fields named.
Option Compare Binary
Option Explicit On

Partial Module Formulas


    ''' <summary>
    ''' Searches Theta for the curve point whose tangent angle reaches LineAngleRad and returns that
    ''' point scaled by Radius as a two-element Single array, with x negated.
    ''' </summary>
    Public Function GetEllipsePointfromTangentAngle(Radius As Double, EllipseAngleDeg As Single, LineAngleRad As Single) As Array


        Dim myOutXY(1) As Single
        Dim myTangentAngle As Single
        Dim Ex As Single
        Dim Ey As Single
        Dim Theta As Single
        ' The For step is evaluated once, so ThetaEnd always advances by 0.01 and the loop bound
        ' caps the search at about 158 passes, even as dblStep shrinks.
        Dim dblStep As Single = 0.01
        Dim ThetaEnd As Single


        For ThetaEnd = 0 To PI / 2 Step dblStep


            Ex = Math.Sin(Theta) * Math.Cos(EllipseAngleDeg * (PI / 180))
            ' At Theta = 0 both Ex and Ey are 0, so Ey/Ex is NaN; a NaN comparison is False, so
            ' the first pass advances.
            Ey = 1 / Math.Cos(Theta) - Math.Cos(Theta)
            myTangentAngle = CSng(Math.Atan(Ey / Ex))

            ' On overshoot Theta backs up one step and the step is cut tenfold, closing in on the
            ' crossing from below.
            If (myTangentAngle > LineAngleRad) Then
                Theta = Theta - dblStep
                dblStep = dblStep / 10
            Else
                Theta = Theta + dblStep
            End If

            ' If backing up lands on zero, Theta is reseeded from ThetaEnd instead of returning to
            ' the NaN point.
            If Theta = 0 Then Theta = ThetaEnd

            If dblStep < 0.0000001 Then Exit For

        Next ThetaEnd

        ' Ex and Ey come from the last Theta evaluated, not from the Theta after its final update.
        myOutXY(0) = CSng(-Ex * Radius)
        myOutXY(1) = CSng(Ey * Radius)

        Return myOutXY
    End Function

    ''' <summary>
    ''' Uses arcsin x = atan(x / sqrt(1 - x²)) and returns 0 outside [-1, 1]. At X = 1 the Double
    ''' division gives positive infinity and Atan returns PI/2.
    ''' </summary>
    Public Function ArcSin(X As Double) As Double
        Dim myReturn As Double
        Dim A As Double
        If Math.Abs(X) > 1 Then Return 0
        A = 1 - X * X
        On Error Resume Next
        A = X / Math.Sqrt(A)
        myReturn = Math.Atan(A)
        On Error GoTo 0
        ArcSin = myReturn
    End Function

    Function ArcCos(X As Double) As Double
        On Error Resume Next
        ' 2*Atan(1) is PI/2, so X = 0 gives PI/2 and X = 1 gives -PI/2 + PI/2 = 0.
        ArcCos = Math.Atan(-X / Math.Sqrt(-X * X + 1)) + 2 * Math.Atan(1)
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Returns 0 at X = 0 instead of dividing by tan 0; Cosecant does the same.
    ''' </summary>
    Function Cotan(X As Double) As Double
        If X <> 0 Then Cotan = 1 / Math.Tan(X) Else Cotan = 0

    End Function

    Function Cosecant(X As Double) As Double
        If X <> 0 Then Cosecant = 1 / Math.Sin(X) Else Cosecant = 0
    End Function

    Function Secant(X As Double) As Double
        ' The value at zero is 1, which equals 1/cos 0.
        If X <> 0 Then Secant = 1 / Math.Cos(X) Else Secant = 1
    End Function

    Public Function CSC(myRAD As Double) As Double
        ' Has no zero guard, so an input of 0 gives positive infinity.
        Return 1 / Math.Sin(myRAD)
    End Function

    ''' <summary>
    ''' inv(a) = tan a - a in radians; for 20° (0.349066 rad) it gives about 0.014904.
    ''' </summary>
    Public Function INV(myPresureAngleRAD As Double) As Double
        Return Math.Tan(myPresureAngleRAD) - myPresureAngleRAD
    End Function

    ''' <summary>
    ''' Inverts INV numerically: Involute(0.014904) is about 0.3491. A NaN input returns 0, and an
    ''' exception returns the best angle found so far.
    ''' </summary>
    Public Function Involute(ByVal INV1 As Double) As Double
        Dim myReturn As Double
        Dim T As Double
        Dim myTmp As Double
        Dim myStep As Double = 0.1
        Dim t2 As Double = 0.1
        Try
            Do
                For T = myStep To 1.5 Step t2
                    myTmp = Math.Tan(T) - T
                    If Double.IsNaN(INV1) Then Exit Do
                    If myTmp > INV1 Then
                        myReturn = T
                        ' Pushing T past the 1.5 limit ends the For at the first crossing.
                        T = 2
                    End If
                Next
                ' The next pass restarts one step before the crossing with a tenfold finer step,
                ' so the result ends just above the true root.
                myStep = myReturn - t2
                t2 = t2 / 10
                If t2 < 0.0000001 Then Exit Do
            Loop
            Involute = myReturn
        Catch
            Involute = myReturn
        End Try
    End Function

    Public Function GetInvoluteTipDiameter(ByVal S As Object) As Double
        Dim tmpAdd As Double
        Dim myThetaStep As Double
        Dim myP As Double
        Dim myD1 As Double
        Dim myTheta As Double
        Dim myTmp As Double
        Dim X As Double
        Dim Y As Double
        Dim myRSubP As Double
        Dim myRPrime As Double

        If TypeOf S Is Spur Then
            ' Racks return 0 before any diameter field is read.
            If CType(S, Spur).External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                Return 0
            End If
        End If

        ' The PI factors cancel, leaving thickness over pitch diameter, which is half the angle
        ' the tooth subtends at the pitch circle.
        tmpAdd = (S.dblToothThickness / (S.dblPitchDiameter * PI)) * PI
        myD1 = S.dblBaseDiameter
        myP = S.dblPressureAngle * DEG_RAD
        ' The base diameter cancels, so this term depends only on the pressure angle. myRPrime
        ' sets both the scan start and the fixed offset myRSubP.
        myTmp = Math.Tan(myP) * myD1 / 2 / (myD1 * PI) * DEGREESIN360 * DEG_RAD
        myRPrime = tmpAdd - myP + myTmp
        myRSubP = myRPrime
        myThetaStep = (2 * PI) / 100

        Do
            For myTheta = myRPrime To PI Step myThetaStep
                ' X is the base-circle arc for myTheta, taken as the fraction of a turn times the
                ' circumference, which is the involute's tangent length.
                X = (myTheta / DEG_RAD / 360) * (myD1 * PI)
                myTmp = (Math.Cos(myTheta - myRSubP) * X) - (Math.Sin(myTheta - myRSubP) * myD1 / 2)
                ' The first negative value marks the crossing angle Y that the next pass refines
                ' around.
                If myTmp < 0 Then
                    Y = myTheta
                    Exit For
                End If
            Next
            myRPrime = Y - myThetaStep
            ' Starting at 2PI/100, six tenfold cuts drop the step below 1e-7.
            myThetaStep /= 10
            If myThetaStep < 0.0000001 Then Exit Do
        Loop
        ' A point with tangent length X lies at radius sqrt(rb² + X²) by Pythagoras; the 1.9999
        ' factor gives slightly under the diameter.
        GetInvoluteTipDiameter = Math.Sqrt((Math.Pow((myD1 / 2), 2) + Math.Pow(X, 2))) * 1.9999
    End Function

    ''' <summary>
    ''' Builds 11 points: one on the minor circle, nine on the nominal circle at y = ±TT, ±0.75TT,
    ''' ±0.5TT, ±0.25TT and 0, then one more on the minor circle. Each x is sqrt(r² - y²); for R =
    ''' 10 and TT = 2 the external second point is (9.798, -2).
    ''' </summary>
    Public Sub CreateToothArraySAE(ByVal S As Object, ByRef myDB() As Double)

        Dim R As Double = S.dblDiameterNominalSAE / 2
        Dim RR As Double = S.dblMinorDiameter / 2
        Dim TT As Double = 0
        Dim MyMirror As Short = -1
        If TypeOf S Is SplineInternal Then
            TT = S.dblMaxActualSpaceWidth / 2
        Else
            TT = S.dblMaxActualToothThickness / 2
        End If

        ' External splines use MyMirror = -1, which flips every y and reverses the direction of
        ' travel.
        If TypeOf S Is SplineInternal Then MyMirror = 1
        Dim BD As Short = S.intNumberOfTeeth
        ReDim myDB(21)
        myDB(0) = Math.Sqrt((RR ^ 2) - TT ^ 2)
        myDB(1) = TT * MyMirror
        myDB(2) = Math.Sqrt((R ^ 2) - TT ^ 2)
        myDB(3) = TT * MyMirror
        myDB(4) = Math.Sqrt((R ^ 2) - (TT * 0.75) ^ 2)
        myDB(5) = (TT * 0.75) * MyMirror
        myDB(6) = Math.Sqrt((R ^ 2) - (TT * 0.5) ^ 2)
        myDB(7) = (TT * 0.5) * MyMirror
        myDB(8) = Math.Sqrt((R ^ 2) - (TT * 0.25) ^ 2)
        myDB(9) = (TT * 0.25) * MyMirror
        myDB(10) = R
        myDB(11) = 0
        myDB(12) = Math.Sqrt((R ^ 2) - (TT * 0.25) ^ 2)
        myDB(13) = ((-TT) * 0.25) * MyMirror
        myDB(14) = Math.Sqrt((R ^ 2) - (TT * 0.5) ^ 2)
        myDB(15) = ((-TT) * 0.5) * MyMirror
        myDB(16) = Math.Sqrt((R ^ 2) - (TT * 0.75) ^ 2)
        myDB(17) = ((-TT) * 0.75) * MyMirror
        myDB(18) = Math.Sqrt((R ^ 2) - TT ^ 2)
        myDB(19) = (-TT) * MyMirror
        myDB(20) = Math.Sqrt((RR ^ 2) - TT ^ 2)
        myDB(21) = (-TT) * MyMirror
    End Sub


    Public Function RoundingAGMA2015(ByVal dblIN As Double, myUnits As String) As Double
        ' Only "mm" passes through unchanged; every other unit string takes the same rule, matched
        ' case-sensitively under Option Compare Binary.
        If myUnits = "um" Then
            If dblIN > 10 Then
                ' Math.Round defaults to half-to-even, so 10.5 gives 10 and 11.5 gives 12.
                Return Math.Round(dblIN, 0)
            Else
                If dblIN > 5 Then
                    ' Above 5 up to 10, the value snaps to the nearest 0.5 with cuts at .25 and
                    ' .75, so 7.3 gives 7.5 and exactly 10 gives 10.
                    Select Case dblIN
                        Case Is < 5.25
                            Return 5
                        Case Is < 5.75
                            Return 5.5
                        Case Is < 6.25
                            Return 6
                        Case Is < 6.75
                            Return 6.5
                        Case Is < 7.25
                            Return 7
                        Case Is < 7.75
                            Return 7.5
                        Case Is < 8.25
                            Return 8
                        Case Is < 8.75
                            Return 8.5
                        Case Is < 9.25
                            Return 9
                        Case Is < 9.75
                            Return 9.5
                        Case Else
                            Return 10
                    End Select
                Else
                    Return Math.Round(dblIN, 1)
                End If
            End If
        ElseIf myUnits = "mm" Then
            Return dblIN
        Else
            If dblIN > 10 Then
                Return Math.Round(dblIN, 0)
            Else
                If dblIN > 5 Then
                    Select Case dblIN
                        Case Is < 5.25
                            Return 5
                        Case Is < 5.75
                            Return 5.5
                        Case Is < 6.25
                            Return 6
                        Case Is < 6.75
                            Return 6.5
                        Case Is < 7.25
                            Return 7
                        Case Is < 7.75
                            Return 7.5
                        Case Is < 8.25
                            Return 8
                        Case Is < 8.75
                            Return 8.5
                        Case Is < 9.25
                            Return 9
                        Case Is < 9.75
                            Return 9.5
                        Case Else
                            Return 10
                    End Select
                Else
                    Return Math.Round(dblIN, 1)
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Builds the epicycloid flank from the pitch circle to the major diameter and a radial run
    ''' inward, rotates them, and adds a root fillet onto the minor circle. It then mirrors the
    ''' flank and flips y. myDiameter is the rolling-circle diameter.
    ''' </summary>
    Public Sub CreateToothArrayCycloidal(S As Spur, ByRef myDB() As Double, myDiameter As Double, blnForDisplay As Boolean)
        Dim myY As Double
        Dim myX As Double
        Dim myTemp() As Double
        Dim stopped As Boolean
        Dim i As Short
        Dim mySpacing As Double
        Dim myt As Single
        Dim a As Double
        Dim myXP As Double
        Dim myYP As Double
        Dim myTheta As Double
        Dim myStep As Double
        Dim myNegative As Short
        Dim myBmaxY As Double
        Dim myType As Short
        Dim JJJ As Short
        Dim myCounter As Short

        Dim myPitchRadius As Double = S.dblPitchDiameter
        Dim myChartRadius As Double = S.dblMajorDiameter
        ' Both inputs are diameters, so this traces a circle rolling outside the pitch circle,
        ' starting at (Dp/2, 0).
        Dim myRp As Double = (myPitchRadius + myDiameter) / 2
        Dim myN As Double = myPitchRadius / myDiameter
        Dim myIndex As Double

        ReDim myDB(1)
        ReDim myTemp(1)
        For myIndex = 0 To 1 Step (0.01)
            myY = ((myRp * Math.Sin(myIndex)) - (myDiameter / 2 * Math.Sin(myIndex + (myIndex * myN))))
            myX = ((myRp * Math.Cos(myIndex)) - (myDiameter / 2 * Math.Cos(myIndex + (myIndex * myN))))
            If myChartRadius / 2 < Math.Sqrt((myX ^ 2) + (myY ^ 2)) Then
                ' A 0.0001 fine scan over the last coarse interval finds the first point beyond
                ' the major radius, which ends the flank.
                For myFineIndex As Double = myIndex - (0.01) To myIndex Step (0.0001)
                    myY = ((myRp * Math.Sin(myFineIndex)) - (myDiameter / 2 * Math.Sin(myFineIndex + (myFineIndex * myN))))
                    myX = ((myRp * Math.Cos(myFineIndex)) - (myDiameter / 2 * Math.Cos(myFineIndex + (myFineIndex * myN))))
                    If myChartRadius / 2 < Math.Sqrt((myX ^ 2) + (myY ^ 2)) Then
                        Exit For
                    End If
                Next
                stopped = True
            End If
            ' The buffer grows only after its first pair holds a nonzero y, so the t = 0 point is
            ' replaced by the next one.
            If myTemp(1) <> 0 Then ReDim Preserve myTemp(myTemp.Length + 1)
            myTemp(myTemp.Length - 2) = myX
            myTemp(myTemp.Length - 1) = myY
            If stopped Then Exit For
        Next
        ' Pairs are copied in reverse, so the tip comes first.
        ReDim myDB(myTemp.Length - 1)
        myCounter = myTemp.Length - 1
        For i = 0 To myTemp.Length - 1 Step 2
            myDB(myCounter - 1) = myTemp(i)
            myDB(myCounter) = myTemp(i + 1)
            myCounter = myCounter - 2
        Next

        ' For Dp = 100 and Dm = 80 the step is -2, and the loop appends x = 50, 48, 46 with y = 0.
        mySpacing = (-(S.dblPitchDiameter - S.dblMinorDiameter) / 10)

        For myY = S.dblPitchDiameter / 2 To S.dblMinorDiameter / 2 - (mySpacing * 3) - 0.0001 Step mySpacing
            ReDim Preserve myDB(myDB.Length + 1)
            myDB(myDB.Length - 2) = myY
            myDB(myDB.Length - 1) = 0
        Next
        ' The PI factors cancel to backlash/(2·Dp) radians; an unmatched material condition leaves
        ' myt at 0.
        a = (S.dblBacklash / (S.dblPitchDiameter * TwoPI)) * PI

        Select Case S.Material_Condition
            Case MaterialCondition.Average_Material_Condition
                myt = CSng((S.dblToothThicknessMinimum + S.dblToothThickness) / 2)
            Case MaterialCondition.Maximum_Material_Condition
                myt = CSng(S.dblToothThickness)
            Case MaterialCondition.Minimum_Material_Condition
                myt = CSng(S.dblToothThicknessMinimum)

        End Select
        a = a + ((S.dblCirclePitch - myt) / (S.dblPitchDiameter * PI)) * PI

        ' This is a standard counterclockwise rotation of every pair by a.
        For myY = 0 To myDB.Length - 1 Step 2
            myXP = ((myDB(myY) * Math.Cos(a)) + (myDB(myY + 1) * -Math.Sin(a)))
            myYP = ((myDB(myY) * Math.Sin(a)) + (myDB(myY + 1) * Math.Cos(a)))
            myDB(myY) = myXP
            myDB(myY + 1) = myYP
        Next
        ' The fillet arc has radius myStep and is centred at (Dm/2 + myStep, 0), so its last point
        ' lands at (Dm/2, 0).
        myTheta = PI / 2 - a
        myBmaxY = S.dblMinorDiameter / 2 * Math.Tan(a)
        myStep = myBmaxY / Math.Tan(myTheta / 2)

        myType = CShort(myDB.Length)
        ReDim Preserve myDB(myDB.Length + 9)
        ' The angles run θ, 3θ/4, θ/2, θ/4 and 0, filling the ten slots just added; the -0.00001
        ' limit keeps 0 despite rounding.
        For myIndex = myTheta To -(0.00001) Step -myTheta / 4
            myX = S.dblMinorDiameter / 2 + myStep - (Math.Cos(myIndex) * myStep)
            myYP = Math.Sin(myIndex) * myStep
            myDB(myType) = myX
            myDB(myType + 1) = myYP
            myType += 2
        Next
        ' The mirror copies every pair except the last, which lies on the axis, in reverse with y
        ' negated; the new length is twice the old minus 2.
        myNegative = CShort(myDB.Length - 1)
        ReDim Preserve myDB(((myNegative * 2) - 1))
        JJJ = 1
        For myX = CDbl(myNegative - 2) To 1 Step -2
            myDB(myNegative + JJJ) = myDB(Math.Round(myX - 1))
            myDB(myNegative + JJJ + 1) = -myDB(Math.Round(myX))
            JJJ += 2
        Next

        JJJ = 1
        ' Negates every y, flipping the whole outline about the x axis.
        For myX = 0 To myDB.Length - 2 Step 2
            myDB(Math.Round(myX + 1)) = -(myDB(Math.Round(myX + 1)))
        Next
        DefaultGTX.objCycloidalSet.Recalculate = False
    End Sub

End Module

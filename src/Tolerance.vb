''' <summary>
''' Computes gear and spline inspection values: DIN 5482 H11 and H12 tolerances by diameter band,
''' the reading over or between pins (or balls) for a given tooth thickness, the span over a number
''' of teeth, and the reverse problem of finding the tooth thickness that produces a measured pin
''' reading. GetOverPinMeasurement is the forward model. GetOverPinMeasurementByTeethSpan uses its
''' radius-to-center mode, and both MsgOverPinMeasurement routines call it repeatedly inside a
''' coarse-to-fine search. The message routines take a late-bound objC that may be a Spur,
''' SplineExternal or SplineInternal, read its geometry, and after the user confirms write back an
''' addendum modification coefficient, backlash or tooth thickness. SetSpanMeasurements writes its
''' span and the tooth count it used straight onto the Spur it receives, and gtRound turns a value
''' into a tolerance string scaled by 1/10000.
''' </summary>
Module Tolerance
    Public Sub SetPinMeasurement(ByVal S As Spur)

    End Sub
    ''' <summary>
    ''' Picks the band by the first upper bound the diameter does not exceed, so 25 falls in the 30
    ''' band and returns 0.21, while every value of 18 or less, zero and negatives included, returns
    ''' 0.18.
    ''' </summary>
    Public Function dblDIN5482Tol_H12(ByVal myDia_mm As Double) As Double

        Select Case myDia_mm
            Case Is <= 18
                Return 0.18
            Case Is <= 30
                Return 0.21
            Case Is <= 50
                Return 0.25
            Case Is <= 80
                Return 0.3
            Case Is <= 120
                Return 0.35
        End Select

        ' Diameters above 120 match no band and fall through to 0, so a 0 result means the
        ' diameter lies outside the table.
        Return 0

    End Function

    ''' <summary>
    ''' Uses the same bands as dblDIN5482Tol_H12 with smaller values; for example 100 lands in the
    ''' 120 band and returns 0.22, and anything above 120 returns 0.
    ''' </summary>
    Public Function dblDIN5482Tol_H11(ByVal myDia_mm As Double) As Double

        Select Case myDia_mm
            Case Is <= 18
                Return 0.11
            Case Is <= 30
                Return 0.13
            Case Is <= 50
                Return 0.16
            Case Is <= 80
                Return 0.19
            Case Is <= 120
                Return 0.22
        End Select

        Return 0

    End Function

    ''' <summary>
    ''' Gives the reading over two pins placed iTeethToGageOver teeth apart instead of in opposite
    ''' spaces. When the span is half the tooth count (rounded down for odd counts), the standard
    ''' over-pin result is returned unchanged. Otherwise the pin-center radius from
    ''' GetOverPinMeasurement is turned into a chord, and one pin diameter is added for external
    ''' gears or subtracted for internal ones.
    ''' </summary>
    Public Function GetOverPinMeasurementByTeethSpan(ByVal mPressureAngle As Double, ByVal mNumberOfTeeth As Integer, ByVal mPitchDiameter As Double, ByVal mPinDiameter As Double, ByVal mToothThickness As Double, ByVal mNormalPitch As Double, ByVal mNormalPressureAngle As Double, ByVal mHelicalAngle As Double, ByVal mCirclePitch As Double, ByVal mInternalGear As Boolean, ByVal blnRadiusToCenter As Boolean, ByVal mRackDepth As Double, ByVal iTeethToGageOver As Int16) As Double

        ' The / operator yields a Double here. For 21 teeth, 21 / 2 = 10.5 never equals an integer
        ' span, while (21 - 1) / 2 = 10 does; for 20 teeth a span of 10 matches the first test.
        If mNumberOfTeeth / 2 = iTeethToGageOver Or (mNumberOfTeeth - 1) / 2 = iTeethToGageOver Then

            Return GetOverPinMeasurement(mPressureAngle, mNumberOfTeeth, mPitchDiameter, mPinDiameter, mToothThickness, mNormalPitch, mNormalPressureAngle, mHelicalAngle, mCirclePitch, mInternalGear, blnRadiusToCenter, mRackDepth)

        Else

            Dim dblRadiusToCenter As Double
            Dim dblHalfAngle As Double
            Dim dblMeasurement As Double

            ' blnRadiusToCenter is forced to True so the callee returns the pin-center radius,
            ' which the chord calculation needs whatever flag the caller passed.
            dblRadiusToCenter = GetOverPinMeasurement(mPressureAngle, mNumberOfTeeth, mPitchDiameter, mPinDiameter, mToothThickness, mNormalPitch, mNormalPressureAngle, mHelicalAngle, mCirclePitch, mInternalGear, True, mRackDepth)

            ' This is half of what remains of 180 degrees after the angular span of the pins is
            ' taken away; 5 teeth of 20 span 90 degrees, giving (180 - 90) / 2 = 45. Its cosine
            ' times the pin-center diameter equals the chord 2R·sin(180k/z) between the two pin
            ' centers.
            dblHalfAngle = (180 - iTeethToGageOver / mNumberOfTeeth * 360) / 2

            ' With 45 degrees, a radius of 10 and a pin of 1.5, the center chord is 0.70711 × 20 =
            ' 14.142; an internal gear reads 14.142 - 1.5 = 12.642 between pins, and an external
            ' gear reads 15.642 over them.
            If mInternalGear Then
                dblMeasurement = Math.Cos(dblHalfAngle * Math.PI / 180) * dblRadiusToCenter * 2 - mPinDiameter
            Else
                dblMeasurement = Math.Cos(dblHalfAngle * Math.PI / 180) * dblRadiusToCenter * 2 + mPinDiameter
            End If

            Return dblMeasurement

        End If

    End Function

    ''' <summary>
    ''' Forward model. From gear geometry and a trial tooth thickness it returns the reading over
    ''' pins (external), between pins (internal), the pin-center radius when blnRadiusToCenter is
    ''' True, or a rack reading when mPitchDiameter is 0. Angles arrive in degrees and are converted
    ''' to radians where trigonometry is applied. A zero pressure angle or a zero tooth count
    ''' returns 0 at once, the same value used below for an unsolvable case.
    ''' </summary>
    Public Function GetOverPinMeasurement(ByVal mPressureAngle As Double, ByVal mNumberOfTeeth As Integer, ByVal mPitchDiameter As Double, ByVal mPinDiameter As Double, ByVal mToothThickness As Double, ByVal mNormalPitch As Double, ByVal mNormalPressureAngle As Double, ByVal mHelicalAngle As Double, ByVal mCirclePitch As Double, ByVal mInternalGear As Boolean, ByVal blnRadiusToCenter As Boolean, ByVal mRackDepth As Double) As Double
        'Returns Measurement Over Pins for involute components
        'mHelicalAngle is the Helix angle
        'mCirclePitch is the circular pitch in mesurement units

        If mPressureAngle = 0 Then
            Return 0
        End If

        If mNumberOfTeeth = 0 Then
            Return 0
        End If

        ' These working variables take different meanings in different branches. Each branch reads
        ' only what it has assigned itself or what the shared assignments after the parity test
        ' have set.
        Dim dblA As Double
        Dim dblB As Double
        Dim dblC As Double
        Dim dblD As Double
        Dim dblE As Double
        Dim dblF As Double
        Dim dblG As Double
        Dim dblH As Double
        Dim dblJ As Double
        Dim dblN As Double

        Dim dblOverPins As Double
        Dim blnIsEven As Boolean

        Dim dblCP As Double
        Dim dblZ As Double
        Dim dblP As Double
        Dim dblY As Double

        Dim dblAA As Double
        Dim dblBB As Double
        Dim dblCC As Double
        Dim dblDD As Double
        Dim dblEE As Double

        ' A zero pitch diameter selects the rack case, which also needs a nonzero mRackDepth; with
        ' both at zero there is nothing to measure and 0 is returned.
        If mPitchDiameter = 0 Then

            If mRackDepth = 0 Then

                Return 0

            Else

                Dim dblBaseCircleRadius As Double
                Dim dblHalfCircularToothThickness As Double

                ' dblBaseCircleRadius holds the pin radius times the cosine of the normal pressure
                ' angle, and dblHalfCircularToothThickness holds half of circular pitch minus
                ' tooth thickness. For a pin of 2, 20 degrees, pitch 3.1416 and thickness 1.5708:
                ' 0.93969 and 0.7854, so dblAA = 0.15429 / 0.36397 = 0.4239, dblCC = 0.3420, and
                ' the reading is 0.4239 + 0.3420 + 1 + rack depth = 1.7659 + rack depth.
                dblBaseCircleRadius = mPinDiameter / 2 * Math.Cos(mNormalPressureAngle * Math.PI / 180)
                dblHalfCircularToothThickness = (mCirclePitch - mToothThickness) / 2
                dblAA = (dblBaseCircleRadius - dblHalfCircularToothThickness) / Math.Tan(mNormalPressureAngle * Math.PI / 180)
                'dblAA is the distance from the Cut Off Point to the center of the Pin

                dblCC = dblBaseCircleRadius * Math.Tan(mNormalPressureAngle * Math.PI / 180)
                'dblCC is the perpendicular distance from the Cut Off Point to a line drawn through the Pin Center perpendicular to the flank


                GetOverPinMeasurement = dblAA + mRackDepth + dblCC + mPinDiameter / 2

            End If

        Else

            ' The result of Formulas.IsEven decides whether the pins sit in diametrically opposite
            ' spaces or half a tooth off the diameter. The odd case is what the cos(90°/z) factor
            ' in both branches accounts for.
            blnIsEven = Formulas.IsEven(mNumberOfTeeth)

            dblE = mNumberOfTeeth
            dblF = mPinDiameter
            dblG = mPitchDiameter
            ' Rounding to five decimals means trial thicknesses that agree to five places produce
            ' the same reading.
            dblA = Math.Round(mToothThickness, 5)
            ' dblJ holds mPressureAngle in radians. In this branch mNormalPressureAngle plays no
            ' part; among the cases that compute a reading, only the rack case uses it.
            dblJ = mPressureAngle * Math.PI / 180

            If mHelicalAngle = 0 Then

                ' dblB is the involute function tan α - α of the pressure angle; for 20 degrees it
                ' is 0.36397 - 0.34907 = 0.014904.
                dblB = Math.Tan(dblJ) - dblJ


                If Not mInternalGear Then

                    ' The involute at the pin centers for an external gear is inv α + s/d +
                    ' dp/(d·cos α) - π/z. For z = 20, d = 20, s = π/2, α = 20 degrees and a pin of
                    ' 1.728, this gives 0.014904 + 0.078540 + 0.091945 - 0.157080 = 0.028309.
                    dblC = dblB + dblA / dblG + dblF / (dblG * Math.Cos(dblJ)) - Math.PI / dblE

                Else

                    ' The internal form reverses the signs of the thickness, pin and π/z terms:
                    ' inv α - s/d - dp/(d·cos α) + π/z.
                    dblC = dblB - dblA / dblG - dblF / (dblG * Math.Cos(dblJ)) + Math.PI / dblE

                End If

                dblD = Math.Cos(dblJ)

                ' dblG·dblD is the base diameter. Dividing it by dblH, the cosine of the angle
                ' Formulas.Involute returns for dblC, gives the diameter through the pin centers
                ' that both modes below use.
                dblH = Math.Cos(Formulas.Involute(dblC))

                ' Radius mode skips both the dblC < 0 test and the pin-diameter adjustment, so it
                ' can return a value where over-pin mode would return 0.
                If blnRadiusToCenter Then

                    GetOverPinMeasurement = dblG * dblD / dblH / 2

                Else

                    If blnIsEven Then

                        dblOverPins = dblG * dblD / dblH + dblF

                    Else

                        ' With an odd tooth count the opposite pin sits half a tooth off the
                        ' diameter, so the center distance is shortened by cos(π/(2z)); for 21
                        ' teeth that is cos(4.2857°) = 0.99720.
                        dblOverPins = dblG * dblD / dblH * Math.Cos(Math.PI / 2 / dblE) + dblF

                    End If

                    ' A negative involute sum at the pin centers is reported as a reading of 0.
                    If dblC < 0 Then

                        GetOverPinMeasurement = 0

                    Else

                        If mInternalGear Then

                            ' dblOverPins already includes one pin diameter, so taking off two
                            ' leaves the pin-center distance minus one pin, which is the reading
                            ' between internal pins.
                            GetOverPinMeasurement = dblOverPins - dblF * 2

                        Else

                            GetOverPinMeasurement = dblOverPins

                        End If


                    End If


                End If

            Else

                ' For a helical external gear the relation is the same as in the spur branch, but
                ' the pin diameter is first divided by the cosine of dblP, which is atan(tan β ·
                ' cos α) expressed in degrees.
                If mInternalGear = False Then


                    ' dblEE starts as the pressure angle in degrees and is overwritten with dblY /
                    ' dblAA. Every use of it as an angle must therefore come before that
                    ' assignment. dblBB likewise changes from the thickness to s/d.
                    dblEE = mPressureAngle
                    dblBB = dblA
                    ' For β = 30 and α = 20 degrees: atan(0.57735 × 0.93969) = atan(0.54253),
                    ' which is about 28.48 degrees.
                    dblP = Math.Atan(Math.Tan(mHelicalAngle * Math.PI / 180) * Math.Cos(dblEE * Math.PI / 180)) / (Math.PI / 180)


                    dblY = dblF / Math.Cos(dblP * Math.PI / 180)

                    dblZ = mPitchDiameter

                    ' dblAA is the base diameter d·cos α. The helix-adjusted pin diameter divided
                    ' by it (dblEE) becomes the pin term of the involute sum.
                    dblAA = dblZ * Math.Cos(dblEE * Math.PI / 180)
                    dblBB = dblBB / dblZ
                    dblCC = Math.PI / dblE
                    dblDD = Math.Tan(dblEE * Math.PI / 180) - dblEE * Math.PI / 180
                    dblEE = dblY / dblAA


                    ' The sum is s/d + dp′/db + inv α - π/z, the spur external formula with
                    ' dp/(d·cos α) written as the adjusted pin over the base diameter.
                    dblJ = dblBB + dblEE + dblDD - dblCC

                    dblC = Formulas.Involute(dblJ)
                    'Diameter to Point of Measurement
                    dblH = dblAA / Math.Cos(dblC)

                    ' When the computed diameter rounds to the base diameter at two decimals, it
                    ' is forced to 0. The reading then becomes just the pin diameter, or 0 in
                    ' radius mode.
                    If Math.Round(dblH, 2) = Math.Round(dblAA, 2) Then dblH = 0


                    If blnRadiusToCenter Then

                        GetOverPinMeasurement = dblH / 2

                    Else

                        ' Parity comes from the Formulas.IsEven call made before the helix test.
                        ' The odd factor cos(90°/z) in degrees equals the spur branch's
                        ' cos(π/(2z)).
                        If blnIsEven Then

                            dblOverPins = dblH + dblF

                        Else

                            dblOverPins = Math.Cos(90 / dblE * Math.PI / 180) * dblH + dblF

                        End If

                        GetOverPinMeasurement = dblOverPins


                    End If

                Else

                    ' The helical internal case works from the space width, circular pitch minus
                    ' tooth thickness, instead of the tooth thickness. It solves inv = e/d + inv α
                    ' - dp′/db.
                    Dim dblP2 As Double

                    dblD = mNormalPitch
                    dblP = mHelicalAngle
                    dblN = mNormalPressureAngle
                    ' Circular pitch 3.1416 and thickness 1.5 give a space of 1.6416, which dblBB
                    ' then divides by the pitch diameter.
                    dblCP = mCirclePitch - mToothThickness
                    dblEE = mPressureAngle

                    dblBB = dblCP

                    dblP2 = Math.Atan(Math.Tan(mHelicalAngle * Math.PI / 180) * Math.Cos(dblEE * Math.PI / 180)) / (Math.PI / 180)


                    dblY = dblF / Math.Cos(dblP2 * Math.PI / 180)

                    dblZ = mPitchDiameter

                    dblAA = dblZ * Math.Cos(dblEE * Math.PI / 180)
                    dblBB = dblBB / dblZ

                    dblDD = Math.Tan(dblEE * Math.PI / 180) - dblEE * Math.PI / 180


                    dblEE = dblY / dblAA


                    dblJ = dblBB + dblDD - dblEE

                    ' The angle is converted to degrees here and back to radians in the next step,
                    ' so the cosine is taken of the same radian value.
                    dblC = Formulas.Involute(dblJ) / (Math.PI / 180)

                    'Diameter to Point of Measurement
                    dblH = dblAA / Math.Cos(dblC * Math.PI / 180)


                    ' Parity is recomputed by formatting. Int(z / 2) and z / 2 agree at one
                    ' decimal only for even z: 20 gives "10.0" both times, while 21 gives "10.0"
                    ' against "10.5".
                    If Format(Int(dblE / 2), "##0.0") = Format(dblE / 2, "##0.0") Then

                        blnIsEven = True

                    Else

                        blnIsEven = False

                    End If

                    If blnRadiusToCenter Then

                        GetOverPinMeasurement = dblH / 2

                    Else

                        If blnIsEven Then

                            ' The reading between pins is the pin-center diameter minus one pin;
                            ' for odd counts the diameter is first shortened by cos(90°/z).
                            dblOverPins = dblH - dblF

                        Else

                            dblOverPins = dblH * Math.Cos(90 / dblE * Math.PI / 180) - dblF

                        End If

                        GetOverPinMeasurement = dblOverPins

                    End If


                End If


            End If

        End If

    End Function

    ''' <summary>
    ''' Computes the span over BetweenTeeth teeth and stores it on S together with the tooth count
    ''' actually used. Passing 0 lets the tables below pick the count from pressure angle and tooth
    ''' count. A final count below 2 gives a span of 0.
    ''' </summary>
    Public Sub SetSpanMeasurements(ByVal S As Spur, BetweenTeeth As Integer)
        Dim BetweenTeethCalc As Integer
        Dim dblInvPHIg As Double
        Dim dblNumberOfTeeth As Double
        Dim dblPitchRadius As Double

        ' Twice the involute of the pressure angle carries the pitch-circle thickness onto the
        ' base circle in the span formula; for 20 degrees it is 2 × 0.014904 = 0.029808.
        dblInvPHIg = (Math.Tan(S.dblPressureAngle * Math.PI / 180) - S.dblPressureAngle * Math.PI / 180) * 2
        If BetweenTeeth = 0 Then
            'The following Auto Selects Between Teeth

            Select Case S.dblPressureAngle
                ' Pressure angles fall into the first bucket whose bound they do not exceed: 15,
                ' 17, 20, 22.5 or 25. Above 25 no case matches and BetweenTeeth stays 0. Within
                ' each bucket, fewer than 12 teeth or more than the last listed count also give 0.
                Case Is <= 15
                    Select Case S.intNumberOfTeeth
                        Case Is < 12
                            'No Measurement
                            BetweenTeeth = 0
                        Case Is <= 18
                            BetweenTeeth = 2
                        Case Is <= 37
                            BetweenTeeth = 3
                        Case Is <= 50
                            BetweenTeeth = 4
                        Case Is <= 62
                            BetweenTeeth = 5
                        Case Is <= 75
                            BetweenTeeth = 6
                        Case Is <= 87
                            BetweenTeeth = 7
                        Case Is <= 100
                            BetweenTeeth = 8
                        Case Is <= 110
                            BetweenTeeth = 9
                        Case Is <= 119
                            BetweenTeeth = 10
                        Case Is <= 131
                            BetweenTeeth = 11

                        Case Is <= 143
                            BetweenTeeth = 12
                        Case Is <= 155
                            BetweenTeeth = 13
                        Case Is <= 167
                            BetweenTeeth = 14

                        Case Is <= 179
                            BetweenTeeth = 15

                        Case Is <= 191
                            BetweenTeeth = 16

                        Case Is <= 203
                            BetweenTeeth = 17

                        Case Is <= 215
                            BetweenTeeth = 18

                        Case Is <= 227
                            BetweenTeeth = 19

                        Case Is <= 239
                            BetweenTeeth = 20

                        Case Is <= 251
                            BetweenTeeth = 21

                        Case Is <= 263
                            BetweenTeeth = 22

                        Case Is <= 275
                            BetweenTeeth = 23

                        Case Is <= 287
                            BetweenTeeth = 24

                        Case Is <= 299
                            BetweenTeeth = 25

                        Case Is <= 300
                            BetweenTeeth = 26

                        Case Else
                            BetweenTeeth = 0
                    End Select

                ' The 17 degree bucket stops at 96 teeth, so 97 or more teeth at this angle leave
                ' the count at 0 and the span at 0.
                Case Is <= 17
                    Select Case S.intNumberOfTeeth
                        Case Is < 12
                            'No Measurement
                            BetweenTeeth = 0
                        Case Is <= 21
                            BetweenTeeth = 2
                        Case Is <= 32
                            BetweenTeeth = 3
                        Case Is <= 42
                            BetweenTeeth = 4
                        Case Is <= 53
                            BetweenTeeth = 5
                        Case Is <= 64
                            BetweenTeeth = 6
                        Case Is <= 74
                            BetweenTeeth = 7
                        Case Is <= 85
                            BetweenTeeth = 8
                        Case Is <= 96
                            BetweenTeeth = 9
                        Case Else
                            BetweenTeeth = 0
                    End Select

                ' At 20 degrees, 20 teeth pass the 27 test and give 3, and 30 teeth first pass the
                ' 36 test and give 4.
                Case Is <= 20
                    Select Case S.intNumberOfTeeth
                        Case Is < 12
                            'No Measurement
                            BetweenTeeth = 0
                        Case Is <= 18
                            BetweenTeeth = 2
                        Case Is <= 27
                            BetweenTeeth = 3
                        Case Is <= 36
                            BetweenTeeth = 4
                        Case Is <= 45
                            BetweenTeeth = 5
                        Case Is <= 54
                            BetweenTeeth = 6
                        Case Is <= 63
                            BetweenTeeth = 7
                        Case Is <= 72
                            BetweenTeeth = 8
                        Case Is <= 81
                            BetweenTeeth = 9
                        Case Is <= 89
                            BetweenTeeth = 10
                        Case Is <= 98
                            BetweenTeeth = 11

                        Case Is <= 107
                            BetweenTeeth = 12
                        Case Is <= 116
                            BetweenTeeth = 13
                        Case Is <= 125
                            BetweenTeeth = 14

                        Case Is <= 134
                            BetweenTeeth = 15

                        Case Is <= 143
                            BetweenTeeth = 16

                        Case Is <= 151
                            BetweenTeeth = 17

                        Case Is <= 161
                            BetweenTeeth = 18

                        Case Is <= 170
                            BetweenTeeth = 19

                        Case Is <= 179
                            BetweenTeeth = 20

                        Case Is <= 188
                            BetweenTeeth = 21

                        Case Is <= 197
                            BetweenTeeth = 22

                        Case Is <= 206
                            BetweenTeeth = 23

                        Case Is <= 215
                            BetweenTeeth = 24

                        Case Is <= 224
                            BetweenTeeth = 25

                        Case Is <= 233
                            BetweenTeeth = 26

                        Case Is <= 242
                            BetweenTeeth = 27

                        Case Is <= 251
                            BetweenTeeth = 28

                        Case Is <= 260
                            BetweenTeeth = 29

                        Case Is <= 269
                            BetweenTeeth = 30

                        Case Is <= 278
                            BetweenTeeth = 31

                        Case Is <= 287
                            BetweenTeeth = 32

                        Case Is <= 296
                            BetweenTeeth = 33

                        Case Is <= 300
                            BetweenTeeth = 34

                        Case Else
                            BetweenTeeth = 0

                    End Select

                ' The 22.5 degree bucket covers 12 to 72 teeth in bands of about eight teeth.
                Case Is <= 22.5
                    Select Case S.intNumberOfTeeth
                        Case Is < 12
                            'No Measurement
                            BetweenTeeth = 0
                        Case Is <= 16
                            BetweenTeeth = 2
                        Case Is <= 24
                            BetweenTeeth = 3
                        Case Is <= 32
                            BetweenTeeth = 4
                        Case Is <= 40
                            BetweenTeeth = 5
                        Case Is <= 48
                            BetweenTeeth = 6
                        Case Is <= 56
                            BetweenTeeth = 7
                        Case Is <= 64
                            BetweenTeeth = 8
                        Case Is <= 72
                            BetweenTeeth = 9
                        Case Else
                            BetweenTeeth = 0
                    End Select

                ' The 25 degree bucket stops at 65 teeth; for example 40 teeth first pass the 43
                ' test and give 6.
                Case Is <= 25
                    Select Case S.intNumberOfTeeth
                        Case Is < 12
                            'No Measurement
                            BetweenTeeth = 0
                        Case Is <= 14
                            BetweenTeeth = 2
                        Case Is <= 21
                            BetweenTeeth = 3
                        Case Is <= 29
                            BetweenTeeth = 4
                        Case Is <= 36
                            BetweenTeeth = 5
                        Case Is <= 43
                            BetweenTeeth = 6
                        Case Is <= 51
                            BetweenTeeth = 7
                        Case Is <= 58
                            BetweenTeeth = 8
                        Case Is <= 65
                            BetweenTeeth = 9
                        Case Else
                            BetweenTeeth = 0
                    End Select

            End Select
        End If

        ' The count is stored even when it is 0 or came from the caller, so S always shows the
        ' count the span was computed with.
        S.intNumberOfTeethtoGageOver = BetweenTeeth

        If S.dblHelicalAngle = 0 Then
            dblNumberOfTeeth = S.intNumberOfTeeth
            dblPitchRadius = S.dblPitchDiameter / 2
        Else
            ' Helical gears use the virtual tooth count z / cos³β and scale the pitch radius by
            ' the same ratio; 20 teeth at 30 degrees give 20 / 0.64952 = 30.79.
            dblNumberOfTeeth = S.intNumberOfTeeth / (Math.Cos(S.dblHelicalAngle * Math.PI / 180) ^ 3)
            dblPitchRadius = S.dblPitchDiameter / 2 * dblNumberOfTeeth / S.intNumberOfTeeth
        End If

        ' A span over k teeth covers one base tooth thickness plus k - 1 base pitches, hence the
        ' count less one.
        BetweenTeethCalc = BetweenTeeth - 1
        ' Any run-time error raised while computing or storing the span is skipped, leaving the
        ' previous dblSpanMeasurement in place. Error trapping is switched off again right after.
        On Error Resume Next
        ' r·cos α times (s/r + 2π(k - 1)/z + 2·inv α) equals the base thickness plus k - 1 base
        ' pitches. For z = 20, r = 10, α = 20 degrees, s = π/2 and k = 3: 9.39693 × (0.15708 +
        ' 0.62832 + 0.02981) = 7.660.
        S.dblSpanMeasurement = dblPitchRadius * Math.Cos(S.dblPressureAngle * Math.PI / 180) * (S.dblToothThickness / dblPitchRadius + 2 * Math.PI * BetweenTeethCalc / dblNumberOfTeeth + dblInvPHIg)
        On Error GoTo 0
        ' Counts of 0 or 1, including the no-measurement table entries, override the computed
        ' value with 0.
        If BetweenTeeth < 2 Then
            S.dblSpanMeasurement = 0
        End If

    End Sub

    ''' <summary>
    ''' Solves the inverse problem: given a reading over or between pins or balls, finds the
    ''' thickness or space width that produces it and offers to apply it. Helical Spur objects are
    ''' solved in closed form; other Spur objects and splines are found by searching with
    ''' GetOverPinMeasurement. objC is Object, so its members are resolved at run time.
    ''' intFeedBackType picks the stored thickness the result is compared with, and in the helical
    ''' path blnIsMinimumTT sends thickness changes to the minimum thickness.
    ''' </summary>
    Public Sub MsgOverPinMeasurement(ByVal objC As Object, ByVal m_OverUnderPins As Double, ByVal intFeedBackType As Int16, ByVal blnIsMinimumTT As Boolean)
        Dim UU As Double
        Dim Teeth As Integer
        Dim dPitch As Double
        Dim dblPA As Double
        Dim DP As Double
        Dim blnEXT As Boolean

        Dim dblPressureAngle As Double
        Dim dblHelicalAngle As Double
        Dim dblNormalPitch As Double
        Dim dblCirclePitch As Double

        Dim dblN95 As Double
        Dim dblN96 As Double
        Dim dblN97 As Double
        Dim dblN98 As Double
        Dim dblN99 As Double
        Dim dblN100 As Double
        Dim dblN102 As Double
        Dim dblN103 As Double
        Dim dblN29 As Double
        Dim dblN109 As Double
        Dim dblN616 As Double
        Dim dblN628 As Double
        Dim dblN630 As Double
        Dim dblN631 As Double
        Dim dblN634 As Double
        Dim dblN717 As Double
        Dim dblN815 As Double
        Dim dblN818 As Double
        Dim dblN1019 As Double
        Dim dblN1020 As Double
        Dim dblN1021 As Double
        Dim dblN1022 As Double
        Dim dblN1028 As Double
        Dim dblN1029 As Double
        Dim strMsg As String = ""

        Dim dblXX As Double = 0

        ' The form is created for every object type, but only Spur objects ever show it; splines
        ' are answered with message boxes.
        Dim oForm As New frmOverPinUpdate
        With oForm

            If TypeOf objC Is Spur Then


                Dim S As Spur
                S = objC

                ' When the minimum thickness is the target, backlash and modification changes are
                ' disabled; the standard checks below only adjust the tooth-thickness option.
                If blnIsMinimumTT = True Then

                    .rbChangeBacklash.Enabled = False
                    .rbChangeModification.Enabled = False


                End If

                ' Free-form gears may only change tooth thickness. DIN 867 gears allow it only
                ' without a DIN tooth-thickness tolerance, and other standards only when no AGMA
                ' class is set.
                If S.Gear_Standard = Spur.Standards.Free_Form Then
                    .rbChangeToothThickness.Enabled = True
                    .rbChangeBacklash.Enabled = False
                    .rbChangeModification.Enabled = False

                ElseIf S.Gear_Standard = Spur.Standards.DIN_867 Then

                    If S.intDINToothThicknessTolerance = 0 Then
                        .rbChangeToothThickness.Enabled = True
                    Else
                        .rbChangeToothThickness.Enabled = False
                    End If

                ElseIf S.AGMA_Class = Spur.AGMA.none Then

                    .rbChangeToothThickness.Enabled = True

                Else

                    .rbChangeToothThickness.Enabled = False

                End If

                ' Spur objects with a helix above 0.001 degrees are solved in closed form below
                ' and leave the routine at the end of this block, never reaching the search.
                If S.dblHelicalAngle > 0.001 Then

                    If S.External_Internal_Rack = Spur.ExternalInternalRack.External Then

                        dblN97 = S.intNumberOfTeeth
                        dblN102 = S.dblPinDiameter
                        dblN103 = S.dblNormalPitch
                        dblN95 = S.dblNormalPressureAngle
                        dblN96 = S.dblHelicalAngle

                        dblN99 = m_OverUnderPins

                        dblN100 = S.dblPressureAngle


                        ' dblN717 applies the same atan(tan β · cos α) adjustment used in
                        ' GetOverPinMeasurement, and dblN815 is the ball diameter divided by its
                        ' cosine.
                        dblN717 = (Math.Atan(Math.Tan(dblN96 * Math.PI / 180) * Math.Cos(dblN100 * Math.PI / 180)) / (Math.PI / 180))

                        dblN815 = dblN102 / Math.Cos(dblN717 * Math.PI / 180)

                        dblN98 = S.dblPitchDiameter

                        ' dblN1020 is the base diameter d·cos α.
                        dblN1020 = dblN98 * Math.Cos(dblN100 * Math.PI / 180)

                        ' dblN1022 recovers the ball-center diameter from the reading by
                        ' subtracting one ball and, for odd counts, dividing by cos(90°/z). For
                        ' example, 22.39 with a 1.728 ball on 20 teeth gives 20.662.
                        If (Formulas.IsEven(dblN97)) Then

                            dblN1022 = dblN99 - dblN102
                        Else
                            dblN1022 = (dblN99 - dblN102) / Math.Cos((90 / dblN97 * Math.PI / 180))
                        End If


                        ' dblN29 converts Formulas.ArcCos(base diameter / ball-center diameter) to
                        ' degrees. dblN1021 is the involute of that angle, where the multiply and
                        ' the divide by π/180 cancel.
                        dblN29 = Formulas.ArcCos(dblN1020 / dblN1022) / (Math.PI / 180)
                        dblN1021 = (((Math.Tan(dblN29 * Math.PI / 180) - dblN29 * Math.PI / 180)) * Math.PI / 180) / (Math.PI / 180)
                        dblN1019 = (Math.Tan(dblN100 * Math.PI / 180) - dblN100 * Math.PI / 180)
                        dblN109 = Math.PI / dblN97
                        dblN818 = dblN815 / dblN1020
                        ' The transverse thickness comes from the over-pin relation solved for s:
                        ' d·(π/z + inv φ - inv α - dp′/db). A result of zero or less is reported
                        ' as not computable and is never shown on the form.
                        dblN616 = dblN98 * (dblN109 + dblN1021 - dblN1019 - dblN818)
                        ' The normal thickness is the transverse value times cos β; at 30 degrees
                        ' a transverse 1.8 becomes 1.5588.
                        dblN1028 = dblN616 * Math.Cos(dblN96 * Math.PI / 180)

                        If dblN616 > 0 Then

                            ' Values go into the form's strings with the object's length-unit
                            ' suffix, and the labels switch to ball and normal-plane wording for
                            ' the helical case.
                            .strPitch = Format(dblN98, "##0.0000") & objC.LengthUnits
                            .strTeeth = dblN97.ToString()
                            .strPA = Format(dblN95, "##0.000")
                            .strHA = Format(dblN96, "##0.000")
                            .strPin = Format(dblN102, "##0.0000") & objC.LengthUnits
                            .strMOW = Format(dblN99, "##0.0000") & objC.LengthUnits
                            .strTT = Format(dblN1028, "##0.00000") & objC.LengthUnits

                            .lblPressureAngle.Text = "Pressure Angle Normal"
                            .lblMeasurementOverPins.Text = "Measurement Between Balls"
                            .lblPinDiameter.Text = "Ball Diameter"
                            .lblToothThickness.Text = "Tooth Thickness Normal"


                        Else

                            strMsg = "GearTrax was not able to compute the information specified."


                        End If


                    ElseIf S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                        dblN102 = S.dblPinDiameter
                        dblN97 = S.intNumberOfTeeth
                        dblN103 = S.dblNormalPitch
                        dblN95 = S.dblNormalPressureAngle
                        dblN96 = S.dblHelicalAngle

                        dblN99 = m_OverUnderPins

                        dblN100 = S.dblPressureAngle


                        dblN717 = (Math.Atan(Math.Tan(dblN96 * Math.PI / 180) * Math.Cos(dblN100 * Math.PI / 180)) / (Math.PI / 180))

                        dblN815 = dblN102 / Math.Cos(dblN717 * Math.PI / 180)


                        dblN98 = S.dblPitchDiameter

                        dblN1020 = dblN98 * Math.Cos(dblN100 * Math.PI / 180)

                        If (Formulas.IsEven(dblN97)) Then
                            ' For internal gears the ball is added back, because the reading is
                            ' taken between balls.
                            dblN1022 = dblN99 + dblN102
                        Else
                            dblN1022 = (dblN99 + dblN102) / Math.Cos((90 / dblN97 * Math.PI / 180))
                        End If


                        dblN29 = Formulas.ArcCos(dblN1020 / dblN1022) / (Math.PI / 180)
                        dblN1021 = (((Math.Tan(dblN29 * Math.PI / 180) - dblN29 * Math.PI / 180)) * Math.PI / 180) / (Math.PI / 180)
                        dblN1019 = (Math.Tan(dblN100 * Math.PI / 180) - dblN100 * Math.PI / 180)

                        dblN818 = dblN815 / dblN1020
                        ' The transverse space width is d·(inv φ + dp′/db - inv α), the internal
                        ' counterpart of the thickness formula. dblN1029, its normal-plane value,
                        ' is what the form shows as Space Width.
                        dblN628 = dblN98 * (dblN1021 + dblN818 - dblN1019)
                        dblN1029 = dblN628 * Math.Cos(dblN96 * Math.PI / 180)
                        ' Normal tooth thickness: transverse circular pitch pi * d / z minus the space width.
                        dblN1028 = (Math.PI * dblN98 / dblN97 - dblN628) * Math.Cos(dblN96 * Math.PI / 180)

                        If dblN628 > 0 Then

                            .strPitch = Format(dblN98, "##0.0000") & objC.LengthUnits
                            .strTeeth = dblN97.ToString()
                            .strPA = Format(dblN95, "##0.000")
                            .strHA = Format(dblN96, "##0.000")
                            .strPin = Format(dblN102, "##0.0000") & objC.LengthUnits
                            .strMOW = Format(dblN99, "##0.0000") & objC.LengthUnits
                            .strTT = Format(dblN1029, "##0.00000") & objC.LengthUnits
                            .lblPressureAngle.Text = "Pressure Angle Normal"
                            .lblToothThickness.Text = "Space Width"
                            .lblMeasurementOverPins.Text = "Measurement Between Balls"
                            .lblPinDiameter.Text = "Ball Diameter"

                        Else

                            strMsg = "GearTrax was not able to compute the information specified."

                        End If

                    End If

                    Dim strbtn As System.Windows.Forms.DialogResult

                    ' A failed solution shows its message and returns without opening the form or
                    ' changing the object.
                    If strMsg <> "" Then
                        MsgBox(strMsg, MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    ' Nothing is written back unless the dialog returns OK; the chosen radio
                    ' option then decides which property of S is updated.
                    strbtn = oForm.ShowDialog()

                    If strbtn = System.Windows.Forms.DialogResult.OK Then

                        If .ChangeOptions = Global.GearTrax.frmOverPinUpdate.OverPinOptions.ChangeModification Then

                            ' Only this arm turns dblN1028 back into a transverse thickness. The
                            ' backlash and tooth-thickness arms work with the normal value.
                            dblN1028 = dblN1028 / Math.Cos(dblN96 * Math.PI / 180)

                            If intFeedBackType = 0 Then

                                ' Half the thickness difference over tan α turns a thickness
                                ' change into a radial shift; an extra 0.1 at 20 degrees gives
                                ' 0.05 / 0.36397 = 0.1374. The current addendum modification is
                                ' added, the sum is scaled by 25.4 / S.Inch and divided by the
                                ' module, and the coefficient is divided by cos β when stored.
                                dblN634 = (dblN1028 - S.dblToothThickness) / 2
                                dblN631 = dblN634 / Math.Tan(S.dblPressureAngle * Math.PI / 180)

                                'dblN631 now equals the addendum modification in transverse terms
                                dblN631 = (((dblN631 + S.dblAddendumModification) * 25.4) / S.Inch) / S.dblModule

                                objC.dblAddModCoef = dblN631 / Math.Cos(S.dblHelicalAngle * Math.PI / 180)

                            ElseIf intFeedBackType = 1 Then

                                ' Feedback type 1 adds the thickness tolerance back before
                                ' halving, uses the normal pressure angle, and divides by cos β at
                                ' each of its three steps. Other feedback values leave the
                                ' coefficient untouched.
                                dblN634 = (dblN1028 - S.dblToothThickness + S.dblToothThicknessTolerance) / 2 / Math.Cos(S.dblHelicalAngle * Math.PI / 180)
                                dblN631 = dblN634 / Math.Tan(S.dblNormalPressureAngle * Math.PI / 180) / Math.Cos(S.dblHelicalAngle * Math.PI / 180)

                                dblN631 = (((dblN631 + S.dblAddendumModification) * 25.4) / S.Inch) / S.dblModule

                                objC.dblAddModCoef = dblN631 / Math.Cos(S.dblHelicalAngle * Math.PI / 180)


                            End If

                        ElseIf .ChangeOptions = Global.GearTrax.frmOverPinUpdate.OverPinOptions.ChangeBacklash Then

                            Dim SP As Spur

                            SP = objC

                            ' External: the backlash grows by how far the current normal thickness
                            ' exceeds the measured one. Internal: the backlash becomes the
                            ' measured normal space width minus the nominal space, which is
                            ' circular pitch less normal thickness.
                            If SP.External_Internal_Rack = Spur.ExternalInternalRack.External Then

                                'Add the measured circular space width to determine the new backlash

                                SP.dblBacklash = (SP.dblToothThicknessNormal - dblN1028) + SP.dblBacklash
                            Else

                                SP.dblBacklash = dblN1029 - (SP.dblCirclePitch - SP.dblToothThicknessNormal)

                            End If

                        ElseIf .ChangeOptions = Global.GearTrax.frmOverPinUpdate.OverPinOptions.ChangeToothThickness Then
                            Dim S3 As Spur

                            S3 = objC

                            ' blnIsMinimumTT sends the measured normal thickness to
                            ' dblToothThicknessMinimum as it is. Otherwise the nominal thickness
                            ' receives it divided by dblHelicalFactor. For internal gears dblN1028
                            ' is the thickness derived from the space width.
                            If blnIsMinimumTT Then

                                If S3.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                    S3.dblToothThicknessMinimum = dblN1028
                                ElseIf S3.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                    S3.dblToothThicknessMinimum = dblN1028
                                End If
                            Else

                                If S3.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                    S3.dblToothThickness = dblN1028 / S3.dblHelicalFactor
                                ElseIf S3.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                    S3.dblToothThickness = dblN1028 / S3.dblHelicalFactor
                                End If


                            End If

                        End If

                    End If

                    ' Every helical Spur leaves here, whatever the dialog returned.
                    Exit Sub

                End If


            End If

            ' Common path for the search. Spur objects supply a separate normal pressure angle;
            ' splines use one pressure angle for both and no helix. Any other object type returns
            ' without action.
            If TypeOf objC Is Spur Then

                dblPA = objC.dblPressureAngle
                dblPressureAngle = objC.dblNormalPressureAngle
                dblHelicalAngle = objC.dblHelicalAngle
                Teeth = objC.intNumberOfTeeth
                DP = objC.dblPinDiameter
                dPitch = objC.dblPitchDiameter

                ' Racks count as external here, since only Internal sets blnEXT to False.
                If objC.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                    blnEXT = False

                Else

                    blnEXT = True

                End If
            ElseIf TypeOf objC Is SplineExternal Then
                dblPA = objC.dblPressureAngle
                dblPressureAngle = objC.dblPressureAngle
                dblHelicalAngle = 0
                Teeth = objC.intNumberofTeeth
                DP = objC.dblPinDiameter
                dPitch = objC.dblPitchDiameter
                blnEXT = True
            ElseIf TypeOf objC Is SplineInternal Then
                dblPA = objC.dblPressureAngle
                dblPressureAngle = objC.dblPressureAngle
                dblHelicalAngle = 0
                Teeth = objC.intNumberofTeeth
                DP = objC.dblPinDiameter
                dPitch = objC.dblPitchDiameter
                blnEXT = False

            Else

                Exit Sub

            End If

            'Normal Pitch is equal to the Normal Plane as computed by the above
            dblNormalPitch = objC.dblNormalPitch
            dblCirclePitch = objC.dblCirclePitch

            UU = m_OverUnderPins
            ' A reading of zero or less cannot be matched, and the routine returns without a
            ' message.
            If UU <= 0 Then

                Exit Sub

            Else
                Dim Z As Double
                Dim dblX As Double


                ' The first pass scans trial thicknesses from 0.001 in steps of 0.01 up to 5 ×
                ' objC.Inch, and each later pass uses a step ten times smaller. If the first hit
                ' is 1.581, the next pass scans from 1.571 in steps of 0.001, and so on until the
                ' step falls below 1e-8.
                dblX = 0.001
                Z = 0.01

                Do

                    Dim Y As Double
                    Dim X As Double

                    Y = dblX
                    X = 5 * objC.Inch


                    For dblN616 = Y To X Step Z

                        ' Pins are treated as internal exactly when blnEXT is False. Radius mode
                        ' is off and rack depth is 0, so the result is the over- or between-pin
                        ' reading for trial thickness dblN616. Internal components look for the
                        ' first reading below UU, mirroring the external test.
                        dblN630 = GetOverPinMeasurement(dblPA, Teeth, dPitch, DP, dblN616, dblNormalPitch, dblPressureAngle, dblHelicalAngle, dblCirclePitch, Not blnEXT, False, 0)

                        If blnEXT Then

                            'ASSUMES LARGEST TOOTH
                            If dblN630 > UU Then

                                dblXX = dblN616
                                ' Setting the loop variable to 56 × objC.Inch, beyond the 5 ×
                                ' objC.Inch bound when Inch is positive, ends the For after this
                                ' pass. dblXX therefore keeps the first thickness that crosses UU.
                                dblN616 = 56 * objC.Inch

                            End If

                        Else

                            If dblN630 < UU Then

                                dblXX = dblN616
                                dblN616 = 56 * objC.Inch

                            End If
                        End If


                    Next dblN616

                    ' The crossing lies between dblXX - Z and dblXX, so the finer pass starts one
                    ' coarse step back. If no crossing has been found, dblXX is still 0 and the
                    ' search ends.
                    If dblXX = 0 Then Exit Do
                    dblX = dblXX - Z

                    'Advance the process but reduce the step

                    Z = Z / 10

                Loop Until Z < 0.00000001

                ' dblXX is still 0 only when no pass found a crossing, and that case is reported
                ' as not computable.
                If dblXX > 0 Then


                    If TypeOf objC Is SplineExternal Then

                        Dim dblToothThickness As Double
                        Dim SPextern As SplineExternal

                        SPextern = objC


                        ' For DIN 5480, half the difference between the found thickness and the
                        ' reference chosen by intFeedBackType (1 minimum actual, 2 maximum actual,
                        ' 3 maximum effective), divided by tan α, gives a shift. Adding the
                        ' addendum modification and dividing by the module gives the coefficient.
                        ' Other feedback values leave the difference at 0, so the coefficient
                        ' becomes the current modification over the module.
                        If SPextern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then

                            If intFeedBackType = 1 Then
                                dblToothThickness = (dblXX - SPextern.dblMinActualToothThickness) / 2
                            ElseIf intFeedBackType = 2 Then
                                dblToothThickness = (dblXX - SPextern.dblMaxActualToothThickness) / 2


                            ElseIf intFeedBackType = 3 Then
                                dblToothThickness = (dblXX - SPextern.dblMaxEffectiveToothThickness) / 2

                            End If


                            dblN631 = dblToothThickness / Math.Tan(SPextern.dblPressureAngle * Math.PI / 180)

                            dblN631 = (dblN631 + SPextern.dblAddendumModification) / SPextern.dblModule

                        End If

                        ' The message is built for every external spline, but the coefficient and
                        ' question are added only for DIN 5480. dblN631 stays 0 for other
                        ' standards, which later selects a plain message box.
                        strMsg = "An involute component with" & vbCr & "Pitch diameter:" & Format(dPitch, "##0.0000") & SPextern.LengthUnits & vbCr & "Number of teeth: " & Teeth & vbCr & "Pressure angle: " & Val(Format(dblPA, "##0.000")) & vbCr & "Pin diameter: " & Format(DP, "##0.0000") & objC.LengthUnits & vbCr & "Measurement over pins: " & Format(UU, "##0.0000") & SPextern.LengthUnits & vbCr & "Will have a tooth thickness of " & Format(dblXX, "##0.00000") & SPextern.LengthUnits

                        If SPextern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                            strMsg = strMsg & vbCr & "Will have an addendum modification coefficient of " & Format(dblN631, "##0.00000") & SPextern.LengthUnits & vbCr & vbCr & "Would you like to use this value?"
                        End If

                    ElseIf TypeOf objC Is SplineInternal Then

                        Dim dblSpaceWidth As Double
                        Dim SPintern As SplineInternal

                        SPintern = objC

                        ' The search ran on tooth thickness; subtracting it from the circular
                        ' pitch turns it into the space width reported and compared for internal
                        ' splines.
                        dblXX = SPintern.dblCirclePitch - dblXX

                        If SPintern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then


                            If intFeedBackType = 1 Then
                                dblSpaceWidth = (dblXX - SPintern.dblMinActualSpaceWidth) / 2
                            ElseIf intFeedBackType = 2 Then
                                dblSpaceWidth = (dblXX - SPintern.dblMaxActualSpaceWidth) / 2


                            ElseIf intFeedBackType = 3 Then
                                dblSpaceWidth = (dblXX - SPintern.dblMinEffectiveSpaceWidth) / 2

                            End If

                            dblN631 = dblSpaceWidth / Math.Tan(SPintern.dblPressureAngle * Math.PI / 180)
                            ' Here the current addendum modification is subtracted from the shift
                            ' and the result is negated before division by the module, the reverse
                            ' of the external case.
                            dblN631 = -(dblN631 - SPintern.dblAddendumModification) / SPintern.dblModule

                        End If


                        strMsg = "An involute component with" & vbCr & "Pitch diameter:" & Format(dPitch, "##0.0000") & objC.LengthUnits & vbCr & "Number of teeth: " & Teeth & vbCr & "Pressure angle: " & Val(Format(dblPA, "##0.000")) & vbCr & "Pin diameter: " & Format(DP, "##0.0000") & SPintern.LengthUnits & vbCr & "Measurement between pins: " & Format(UU, "##0.0000") & SPintern.LengthUnits & vbCr & "Will have a space width of " & Format(dblXX, "##0.00000") & SPintern.LengthUnits

                        If SPintern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                            strMsg = strMsg & vbCr & "Will have an addendum modification coefficient of " & Format(dblN631, "##0.00000") & SPintern.LengthUnits & vbCr & vbCr & "Would you like to use this value?"
                        End If

                    ElseIf TypeOf objC Is Spur Then

                    End If


                Else

                    'WHILE UU MAY BE IRRATIONAL THE READING OVER PINS MAY ACTUALLY EXIST
                    strMsg = "GearTrax was not able to compute the information specified. " & Format(dblXX, "##0.00000")
                    MsgBox(strMsg, MsgBoxStyle.Information)

                    Exit Sub

                End If
            End If

            Dim objS As Spur
            Dim dblD37 As Double

            ' For Spur objects the radio buttons are set again, the found value becomes an
            ' addendum modification coefficient handed to the form as dblAMC, and the dialog is
            ' shown.
            If TypeOf objC Is Spur Then

                objS = objC

                If objS.Gear_Standard = Spur.Standards.DIN_867 Then

                    If objS.intDINToothThicknessTolerance = 0 Then
                        .rbChangeToothThickness.Enabled = True
                    Else
                        .rbChangeToothThickness.Enabled = False
                    End If
                ElseIf objS.Gear_Standard = Spur.Standards.Free_Form Then
                    .rbChangeToothThickness.Enabled = True
                    .rbChangeBacklash.Enabled = False
                    .rbChangeModification.Enabled = False

                Else
                    If objS.AGMA_Class = Spur.AGMA.none Then
                        .rbChangeToothThickness.Enabled = True
                    Else
                        .rbChangeToothThickness.Enabled = False
                    End If
                End If


                .strPA = Format(dblPA, "##0.000")

                If Not blnEXT Then

                    If intFeedBackType = 0 Then

                        ' For internal gears the found value is compared with the nominal space,
                        ' circular pitch less tooth thickness, and both feedback types use the
                        ' same comparison. The shift then has the current addendum modification
                        ' taken off before the 25.4 / Inch scaling and division by the module.
                        dblD37 = (dblXX - (objS.dblCirclePitch - objS.dblToothThickness)) / 2

                    ElseIf intFeedBackType = 1 Then

                        dblD37 = (dblXX - (objS.dblCirclePitch - objS.dblToothThickness)) / 2

                    End If

                    dblN631 = (dblD37 / Math.Tan(objS.dblPressureAngle * Math.PI / 180))
                    dblN631 = ((dblN631 - objS.dblAddendumModification) * 25.4 / objS.Inch) / objS.dblModule

                    ' dblXX becomes π / dblDiametralPitch × objC.Inch minus the found thickness.
                    ' From here on it holds the value shown as Space Width and used by the updates
                    ' below.
                    dblXX = Math.PI / objC.dblDiametralPitch * objC.Inch - dblXX

                    .strPitch = Format(dPitch, "##0.0000") & objC.LengthUnits
                    .strTeeth = Teeth.ToString()
                    .strPA = Format(dblPA, "##0.000")
                    ' The helix is shown as 0 because only Spur objects with a helix of 0.001
                    ' degrees or less reach this point.
                    .strHA = Format(0, "##0.000")
                    .strPin = Format(DP, "##0.0000") & objC.LengthUnits
                    .strMOW = Format(UU, "##0.0000") & objC.LengthUnits
                    .strTT = Format(dblXX, "##0.00000") & objC.LengthUnits
                    .lblToothThickness.Text = "Space Width"

                Else
                    ' External: the shift is half of the found thickness minus the nominal
                    ' thickness (type 0) or the minimum thickness (type 1), and other types leave
                    ' it at 0. The current addendum modification is added rather than subtracted.
                    If intFeedBackType = 0 Then
                        dblD37 = (dblXX - objS.dblToothThickness) / 2
                    ElseIf intFeedBackType = 1 Then
                        dblD37 = (dblXX - objS.dblToothThicknessMinimum) / 2
                    End If

                    dblN631 = (dblD37 / Math.Tan(objS.dblPressureAngle * Math.PI / 180))

                    dblN631 = ((dblN631 + objS.dblAddendumModification) * 25.4 / objS.Inch) / objS.dblModule

                    .strPitch = Format(dPitch, "##0.0000") & objC.LengthUnits
                    .strTeeth = Teeth.ToString()
                    .strPA = Format(dblPA, "##0.000")
                    .strHA = Format(0, "##0.000")
                    .strPin = Format(DP, "##0.0000") & objC.LengthUnits
                    .strMOW = Format(UU, "##0.0000") & objC.LengthUnits
                    .strTT = Format(dblXX, "##0.00000") & objC.LengthUnits

                End If

                .dblAMC = dblN631

                Dim strbtn As System.Windows.Forms.DialogResult
                strbtn = oForm.ShowDialog

                If strbtn = System.Windows.Forms.DialogResult.OK Then

                    If .ChangeOptions = Global.GearTrax.frmOverPinUpdate.OverPinOptions.ChangeModification Then

                        Dim S2 As Spur

                        S2 = objC

                        ' Type 0 stores the coefficient as computed. Any other type adds half the
                        ' thickness tolerance converted the same way; a tolerance of 0.1 at 20
                        ' degrees gives 0.05 / 0.36397 = 0.137 before the Inch scaling and
                        ' division by the module.
                        If intFeedBackType = 0 Then

                            objC.dblAddModCoef = dblN631

                        Else

                            Dim dblN632 As Double


                            dblN632 = (((S2.dblToothThicknessTolerance / 2 / Math.Tan(objS.dblPressureAngle * Math.PI / 180)) * 25.4 / objS.Inch) / objS.dblModule)

                            objC.dblAddModCoef = dblN631 + dblN632

                        End If

                    ElseIf .ChangeOptions = Global.GearTrax.frmOverPinUpdate.OverPinOptions.ChangeBacklash Then

                        ' External: backlash grows by how far the reference thickness (nominal for
                        ' type 0, minimum otherwise) exceeds the found one, so 1.5708 against 1.55
                        ' adds 0.0208. Internal: the result is the found space width minus the
                        ' nominal space plus the previous backlash, because the parentheses
                        ' subtract it.
                        If blnEXT Then

                            Dim S3 As Spur

                            S3 = objC

                            If intFeedBackType = 0 Then
                                objC.dblBacklash = S3.dblToothThickness - dblXX + S3.dblBacklash
                            Else
                                objC.dblBacklash = S3.dblToothThicknessMinimum - dblXX + S3.dblBacklash

                            End If

                        Else

                            Dim S3 As Spur

                            S3 = objC

                            'Change to Circle Pitch minus Pin Tooth Thickness
                            If intFeedBackType = 0 Then

                                S3.dblBacklash = dblXX - (S3.dblCirclePitch - S3.dblToothThickness - S3.dblBacklash)

                            Else

                                S3.dblBacklash = dblXX - (S3.dblCirclePitch - S3.dblToothThicknessMinimum - S3.dblBacklash)


                            End If

                        End If

                    ElseIf .ChangeOptions = Global.GearTrax.frmOverPinUpdate.OverPinOptions.ChangeToothThickness Then

                        Dim S3 As Spur

                        S3 = objC

                        ' Under type 0, an external free-form gear takes the found thickness
                        ' directly, while external gears of other standards keep their thickness
                        ' and absorb the difference into backlash. Internal gears store circular
                        ' pitch minus the space width. Other feedback types write the minimum
                        ' thickness instead.
                        If intFeedBackType = 0 Then
                            If S3.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                If S3.Gear_Standard = Spur.Standards.Free_Form Then
                                    S3.dblToothThickness = dblXX
                                Else
                                    S3.dblBacklash = S3.dblToothThickness - dblXX + S3.dblBacklash

                                End If

                            ElseIf S3.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                S3.dblToothThickness = S3.dblCirclePitch - dblXX
                            End If

                        Else

                            If S3.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                S3.dblToothThicknessMinimum = dblXX
                            ElseIf S3.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                S3.dblToothThicknessMinimum = S3.dblCirclePitch - dblXX
                            End If

                        End If

                    End If

                End If

            Else
                ' Splines end here. Without a coefficient the message is informational; otherwise
                ' Yes applies dblN631 as the addendum modification coefficient, and No or Cancel
                ' change nothing.
                If dblN631 = 0 Then
                    MsgBox(strMsg, MsgBoxStyle.Information)
                Else
                    Dim strButton As System.Windows.Forms.DialogResult
                    strButton = MessageBox.Show(strMsg, "GearTrax", System.Windows.Forms.MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)

                    If strButton = System.Windows.Forms.DialogResult.Yes Then
                        objC.dblAddModCoef = dblN631
                    End If
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Solves the same cases as MsgOverPinMeasurement but only reports results as text. It never
    ''' shows frmOverPinUpdate and never writes to a Spur; it offers to apply a coefficient only for
    ''' DIN 5480 splines. Its search stops once the step falls below 1e-7.
    ''' </summary>
    Public Sub MsgOverPinMeasurementOld2011(ByVal objC As Object, ByVal m_OverUnderPins As Double, ByVal intFeedBackType As Int16)
        Dim UU As Double
        Dim Teeth As Integer
        Dim dPitch As Double
        Dim dblPA As Double
        Dim DP As Double
        Dim blnEXT As Boolean

        Dim dblPressureAngle As Double
        Dim dblHelicalAngle As Double
        Dim dblNormalPitch As Double
        Dim dblCirclePitch As Double

        Dim dblN95 As Double
        Dim dblN96 As Double
        Dim dblN97 As Double
        Dim dblN98 As Double
        Dim dblN99 As Double
        Dim dblN100 As Double
        Dim dblN102 As Double
        Dim dblN103 As Double
        Dim dblN29 As Double
        Dim dblN109 As Double
        Dim dblN616 As Double
        Dim dblN622 As Double
        Dim dblN630 As Double
        Dim dblN631 As Double
        Dim dblN717 As Double
        Dim dblN815 As Double
        Dim dblN818 As Double
        Dim dblN1019 As Double
        Dim dblN1020 As Double
        Dim dblN1021 As Double
        Dim dblN1022 As Double
        Dim dblN1028 As Double
        Dim dblN1029 As Double
        Dim strMsg As String = ""

        Dim dblXX As Double = 0

        Dim oForm As New frmOverPinUpdate

        If TypeOf objC Is Spur Then

            Dim S As Spur
            S = objC

            If S.dblHelicalAngle > 0.001 Then

                If S.External_Internal_Rack = Spur.ExternalInternalRack.External Then

                    dblN97 = S.intNumberOfTeeth
                    dblN102 = S.dblPinDiameter
                    dblN103 = S.dblNormalPitch
                    dblN95 = S.dblNormalPressureAngle
                    dblN96 = S.dblHelicalAngle

                    dblN99 = m_OverUnderPins

                    dblN100 = S.dblPressureAngle


                    dblN717 = (Math.Atan(Math.Tan(dblN96 * Math.PI / 180) * Math.Cos(dblN100 * Math.PI / 180)) / (Math.PI / 180))

                    dblN815 = dblN102 / Math.Cos(dblN717 * Math.PI / 180)

                    dblN98 = S.dblPitchDiameter

                    dblN1020 = dblN98 * Math.Cos(dblN100 * Math.PI / 180)

                    If (Formulas.IsEven(dblN97)) Then

                        dblN1022 = dblN99 - dblN102
                    Else
                        dblN1022 = (dblN99 - dblN102) / Math.Cos((90 / dblN97 * Math.PI / 180))
                    End If


                    dblN29 = Formulas.ArcCos(dblN1020 / dblN1022) / (Math.PI / 180)
                    dblN1021 = (((Math.Tan(dblN29 * Math.PI / 180) - dblN29 * Math.PI / 180)) * Math.PI / 180) / (Math.PI / 180)
                    dblN1019 = (Math.Tan(dblN100 * Math.PI / 180) - dblN100 * Math.PI / 180)
                    dblN109 = Math.PI / dblN97
                    dblN818 = dblN815 / dblN1020
                    dblN616 = dblN98 * (dblN109 + dblN1021 - dblN1019 - dblN818)
                    dblN1028 = dblN616 * Math.Cos(dblN96 * Math.PI / 180)

                    If dblN616 > 0 Then

                        ' The helical result is only reported: transverse and normal thickness go
                        ' into the message, and S is left unchanged.
                        strMsg = "An external helical gear with" & vbCr & "Number of teeth: " & dblN97 & vbCr & "Pin diameter: " & Format(dblN102, "##0.0000") & S.LengthUnits & vbCr & "Measurement over pins: " & Format(dblN99, "##0.0000") & S.LengthUnits & vbCr & "Pitch diameter:" & Format(dblN98, "##0.0000") & S.LengthUnits & vbCr & "Normal pressure angle: " & Val(Format(dblN95, "##0.000")) & vbCr & "Helix angle: " & Val(Format(dblN96, "##0.000")) & vbCr & "will have a transverse tooth thickness of " & Format(dblN616, "##0.00000") & S.LengthUnits & vbCr & "and have a normal tooth thickness of " & Format(dblN1028, "##0.00000") & S.LengthUnits

                    Else

                        strMsg = "GearTrax was not able to compute the information specified."


                    End If


                ElseIf S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                    dblN102 = S.dblPinDiameter
                    dblN97 = S.intNumberOfTeeth
                    dblN103 = S.dblNormalPitch
                    dblN95 = S.dblNormalPressureAngle
                    dblN96 = S.dblHelicalAngle

                    dblN99 = m_OverUnderPins

                    dblN100 = S.dblPressureAngle


                    dblN717 = (Math.Atan(Math.Tan(dblN96 * Math.PI / 180) * Math.Cos(dblN100 * Math.PI / 180)) / (Math.PI / 180))

                    dblN815 = dblN102 / Math.Cos(dblN717 * Math.PI / 180)


                    dblN98 = S.dblPitchDiameter

                    dblN1020 = dblN98 * Math.Cos(dblN100 * Math.PI / 180)

                    If (Formulas.IsEven(dblN97)) Then
                        dblN1022 = dblN99 + dblN102
                    Else
                        dblN1022 = (dblN99 + dblN102) / Math.Cos((90 / dblN97 * Math.PI / 180))
                    End If


                    dblN29 = Formulas.ArcCos(dblN1020 / dblN1022) / (Math.PI / 180)
                    dblN1021 = (((Math.Tan(dblN29 * Math.PI / 180) - dblN29 * Math.PI / 180)) * Math.PI / 180) / (Math.PI / 180)
                    dblN1019 = (Math.Tan(dblN100 * Math.PI / 180) - dblN100 * Math.PI / 180)

                    dblN818 = dblN815 / dblN1020
                    dblN622 = dblN98 * (dblN1021 + dblN818 - dblN1019)
                    dblN1029 = dblN622 * Math.Cos(dblN96 * Math.PI / 180)


                    If dblN622 > 0 Then

                        strMsg = "An internal helical gear with" & vbCr & "Number of teeth: " & dblN97 & vbCr & "Pin diameter: " & Format(dblN102, "##0.0000") & S.LengthUnits & vbCr & "Measurement under pins: " & Format(dblN99, "##0.0000") & S.LengthUnits & vbCr & "Pitch diameter:" & Format(dblN98, "##0.0000") & S.LengthUnits & vbCr & "Normal pressure angle: " & Val(Format(dblN95, "##0.000")) & vbCr & "will have a transverse space width of " & Format(dblN622, "##0.00000") & S.LengthUnits & vbCr & "and have a normal space width of " & Format(dblN1029, "##0.00000") & S.LengthUnits

                    Else

                        strMsg = "GearTrax was not able to compute the information specified."

                    End If

                End If

                ' Both helical cases end here with an information box.
                MsgBox(strMsg, MsgBoxStyle.Information)

                Exit Sub

            End If


        End If

        If TypeOf objC Is Spur Then

            dblPA = objC.dblPressureAngle
            dblPressureAngle = objC.dblNormalPressureAngle
            dblHelicalAngle = objC.dblHelicalAngle
            Teeth = objC.intNumberOfTeeth
            DP = objC.dblPinDiameter
            dPitch = objC.dblPitchDiameter

            If objC.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                blnEXT = False

            Else

                blnEXT = True

            End If
        ElseIf TypeOf objC Is SplineExternal Then

            dblPA = objC.dblPressureAngle
            dblPressureAngle = objC.dblPressureAngle
            dblHelicalAngle = 0
            Teeth = objC.intNumberofTeeth
            DP = objC.dblPinDiameter
            dPitch = objC.dblPitchDiameter
            blnEXT = True

        ElseIf TypeOf objC Is SplineInternal Then

            dblPA = objC.dblPressureAngle
            dblPressureAngle = objC.dblPressureAngle
            dblHelicalAngle = 0
            Teeth = objC.intNumberofTeeth
            DP = objC.dblPinDiameter
            dPitch = objC.dblPitchDiameter
            blnEXT = False

        Else
            Exit Sub

        End If

        'Normal Pitch is equal to the Normal Plane as computed by the above
        dblNormalPitch = objC.dblNormalPitch
        dblCirclePitch = objC.dblCirclePitch

        UU = m_OverUnderPins
        If UU <= 0 Then

            Exit Sub

        Else
            Dim Z As Double
            Dim dblX As Double


            dblX = 0.001
            Z = 0.01

            ' There is no early exit when a pass finds no crossing, so passes continue until the
            ' step falls below 1e-7. dblXX then stays 0 and the else branch reports failure.
            Do

                Dim Y As Double
                Dim X As Double

                Y = dblX
                X = 5 * objC.Inch


                For dblN616 = Y To X Step Z

                    dblN630 = GetOverPinMeasurement(dblPA, Teeth, dPitch, DP, dblN616, dblNormalPitch, dblPressureAngle, dblHelicalAngle, dblCirclePitch, Not blnEXT, False, 0)

                    If blnEXT Then

                        'ASSUMES LARGEST TOOTH
                        If dblN630 > UU Then

                            dblXX = dblN616
                            dblN616 = 56 * objC.Inch

                        End If

                    Else

                        If dblN630 < UU Then

                            dblXX = dblN616
                            dblN616 = 56 * objC.Inch

                        End If
                    End If


                Next dblN616

                dblX = dblXX - Z

                'Advance the process but reduce the step

                Z = Z / 10

            Loop Until Z < 0.0000001

            If dblXX > 0 Then


                If TypeOf objC Is SplineExternal Then

                    Dim dblToothThickness As Double
                    Dim SPextern As SplineExternal

                    SPextern = objC


                    If SPextern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then

                        If intFeedBackType = 1 Then
                            dblToothThickness = (dblXX - SPextern.dblMinActualToothThickness) / 2
                        ElseIf intFeedBackType = 2 Then
                            dblToothThickness = (dblXX - SPextern.dblMaxActualToothThickness) / 2


                        ElseIf intFeedBackType = 3 Then
                            dblToothThickness = (dblXX - SPextern.dblMaxEffectiveToothThickness) / 2

                        End If


                        dblN631 = dblToothThickness / Math.Tan(SPextern.dblPressureAngle * Math.PI / 180)

                        dblN631 = (dblN631 + SPextern.dblAddendumModification) / SPextern.dblModule

                    End If

                    strMsg = "An involute component with" & vbCr & "Pitch diameter:" & Format(dPitch, "##0.0000") & SPextern.LengthUnits & vbCr & "Number of teeth: " & Teeth & vbCr & "Pressure angle: " & Val(Format(dblPA, "##0.000")) & vbCr & "Pin diameter: " & Format(DP, "##0.0000") & objC.LengthUnits & vbCr & "Measurement over pins: " & Format(UU, "##0.0000") & SPextern.LengthUnits & vbCr & "Will have a tooth thickness of " & Format(dblXX, "##0.00000") & SPextern.LengthUnits

                    If SPextern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                        strMsg = strMsg & vbCr & "Will have an addendum modification coefficient of " & Format(dblN631, "##0.00000") & SPextern.LengthUnits & vbCr & vbCr & "Would you like to use this value?"
                    End If

                ElseIf TypeOf objC Is SplineInternal Then

                    Dim dblSpaceWidth As Double
                    Dim SPintern As SplineInternal

                    SPintern = objC

                    dblXX = SPintern.dblCirclePitch - dblXX

                    If SPintern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then


                        If intFeedBackType = 1 Then
                            dblSpaceWidth = (dblXX - SPintern.dblMinActualSpaceWidth) / 2
                        ElseIf intFeedBackType = 2 Then
                            dblSpaceWidth = (dblXX - SPintern.dblMaxActualSpaceWidth) / 2


                        ElseIf intFeedBackType = 3 Then
                            dblSpaceWidth = (dblXX - SPintern.dblMinEffectiveSpaceWidth) / 2

                        End If

                        dblN631 = dblSpaceWidth / Math.Tan(SPintern.dblPressureAngle * Math.PI / 180)
                        dblN631 = -(dblN631 - SPintern.dblAddendumModification) / SPintern.dblModule

                    End If


                    strMsg = "An involute component with" & vbCr & "Pitch diameter:" & Format(dPitch, "##0.0000") & objC.LengthUnits & vbCr & "Number of teeth: " & Teeth & vbCr & "Pressure angle: " & Val(Format(dblPA, "##0.000")) & vbCr & "Pin diameter: " & Format(DP, "##0.0000") & SPintern.LengthUnits & vbCr & "Measurement between pins: " & Format(UU, "##0.0000") & SPintern.LengthUnits & vbCr & "Will have a space width of " & Format(dblXX, "##0.00000") & SPintern.LengthUnits

                    If SPintern.Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                        strMsg = strMsg & vbCr & "Will have an addendum modification coefficient of " & Format(dblN631, "##0.00000") & SPintern.LengthUnits & vbCr & vbCr & "Would you like to use this value?"
                    End If

                Else

                    ' Spur objects get a text answer only. Internal ones report π /
                    ' dblDiametralPitch × objC.Inch minus the found thickness as a space width;
                    ' external ones report the thickness itself.
                    If blnEXT = False Then

                        dblXX = Math.PI / objC.dblDiametralPitch * objC.Inch - dblXX

                        strMsg = "An involute component with" & vbCr & "Pitch diameter:" & Format(dPitch, "##0.0000") & objC.LengthUnits & vbCr & "Number of teeth: " & Teeth & vbCr & "Pressure angle: " & Val(Format(dblPA, "##0.000")) & vbCr & "Pin diameter: " & Format(DP, "##0.0000") & objC.LengthUnits & vbCr & "Measurement between pins: " & Format(UU, "##0.0000") & objC.LengthUnits & vbCr & "Will have a space width of " & Format(dblXX, "##0.00000") & objC.LengthUnits

                    Else

                        strMsg = "An involute component with" & vbCr & "Pitch diameter:" & Format(dPitch, "##0.0000") & objC.LengthUnits & vbCr & "Number of teeth: " & Teeth & vbCr & "Pressure angle: " & Val(Format(dblPA, "##0.000")) & vbCr & "Pin diameter: " & Format(DP, "##0.0000") & objC.LengthUnits & vbCr & "Measurement over pins: " & Format(UU, "##0.0000") & objC.LengthUnits & vbCr & "Will have a tooth thickness of " & Format(dblXX, "##0.00000") & objC.LengthUnits

                    End If


                End If


            Else

                'WHILE UU MAY BE IRRATIONAL THE READING OVER PINS MAY ACTUALLY EXIST
                strMsg = "GearTrax was not able to compute the information specified. " & Format(dblXX, "##0.00000")

            End If
        End If


        ' dblN631 is assigned only for DIN 5480 splines; everything else gets a plain information
        ' box.
        If dblN631 = 0 Then
            MsgBox(strMsg, MsgBoxStyle.Information)

        Else

            Dim strButton As System.Windows.Forms.DialogResult
            strButton = MessageBox.Show(strMsg, "GearTrax", System.Windows.Forms.MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)

            If strButton = System.Windows.Forms.DialogResult.Yes Then
                objC.dblAddModCoef = dblN631
            End If

        End If


    End Sub
    ''' <summary>
    ''' Converts V into a tolerance string scaled by 1/10000, with rounding that depends on the
    ''' band. (0, 0.4] becomes a fixed string, (0.4, 10] is rounded to one decimal, (10, 100] to a
    ''' whole number, and above 100 to a multiple of ten. Each rounding adds a small bias first when
    ''' the digit it inspects is 3 or more. Values of 0 or less come back as V.ToString().
    ''' </summary>
    Public Function gtRound(ByVal V As Double) As String

        Dim strReturn As String = ""

        strReturn = V.ToString()

        ' Every positive value up to 0.4 gets the same string, and since the band tests below all
        ' fail for it, that string is returned.
        If 0 < V And V <= 0.4 Then
            strReturn = "0.00004"
        End If

        If 0.4 < V And V <= 10 Then

            Dim IntDec As Int16

            IntDec = InStr(strReturn, ".")

            If IntDec > 0 Then

                Dim IntCt As Int16

                IntCt = strReturn.Length

                ' Rounding happens only when the string has a hundredths digit, so "2.3" and "5"
                ' pass through unchanged and give "0.00023" and "0.00050".
                If IntCt >= IntDec + 2 Then

                    Dim strCalc As String = ""

                    ' The hundredths digit sets the bias: 2.31 rounds to 2.3, giving "0.00023",
                    ' while 2.34 becomes 2.36 and rounds to 2.4, giving "0.00024", where plain
                    ' rounding would give 2.3.
                    If Val(Mid(strReturn, IntDec + 2, 1)) < 3 Then
                        strCalc = CStr(System.Math.Round(Val(strReturn), 1))
                    Else

                        strCalc = CStr(System.Math.Round(Val(strReturn) + 0.02, 1))

                    End If

                    V = Val(strCalc)

                End If
            End If
            ' Values in this band keep five decimals after scaling, so their one decimal survives:
            ' 2.4 prints as "0.00024".
            strReturn = Format(V / 10000, "0.00000")

        ElseIf 10 < V And V <= 100 Then

            Dim IntDec As Int16

            IntDec = InStr(strReturn, ".")

            If IntDec > 0 Then

                Dim IntCt As Int16

                IntCt = strReturn.Length

                If IntCt >= IntDec + 1 Then

                    Dim strCalc As String = ""

                    ' The tenths digit sets the bias: 45.2 rounds to 45, giving "0.0045", while
                    ' 45.4 becomes 45.6 and rounds to 46, giving "0.0046".
                    If Val(Mid(strReturn, IntDec + 1, 1)) < 3 Then
                        strCalc = CStr(System.Math.Round(Val(strReturn), 0))
                    Else

                        strCalc = CStr(System.Math.Round(Val(strReturn) + 0.2, 0))

                    End If

                    V = Val(strCalc)

                End If
            End If
            strReturn = Format(V / 10000, "0.0000")


        ElseIf 100 < V Then

            Dim IntDec As Int16

            IntDec = InStr(strReturn, ".")

            If IntDec > 0 Then

                Dim IntCt As Int16

                IntCt = strReturn.Length

                If IntCt >= IntDec + 0 Then

                    Dim strCalc As String = ""

                    ' IntDec - 1 points at the units digit just before the decimal point. 121.7
                    ' has 1, so 12.17 rounds to 12 and V becomes 120; 123.4 has 3, so 12.34 + 0.2
                    ' = 12.54 rounds to 13 and V becomes 130.
                    If Val(Mid(strReturn, IntDec - 1, 1)) < 3 Then
                        strCalc = CStr(System.Math.Round(Val(strReturn) / 10, 0) * 10)
                    Else

                        strCalc = CStr(System.Math.Round(Val(strReturn) / 10 + 0.2, 0) * 10)

                    End If

                    V = Val(strCalc)

                End If

            Else

                Dim IntCt As Int16

                IntCt = strReturn.Length

                If IntCt >= IntDec + 0 Then

                    Dim strCalc As String = ""

                    ' Without a decimal point the last character is the units digit: 127 becomes
                    ' 12.7 + 0.2 = 12.9, which rounds to 13, so V becomes 130.
                    If Val(Right(strReturn, 1)) < 3 Then
                        strCalc = CStr(System.Math.Round(Val(strReturn) / 10, 0) * 10)
                    Else

                        strCalc = CStr(System.Math.Round(Val(strReturn) / 10 + 0.2, 0) * 10)

                    End If

                    V = Val(strCalc)

                End If

            End If
            ' After scaling, four decimals are shown, so 130 prints as "0.0130".
            strReturn = Format(V / 10000, "0.0000")


        End If

        Return strReturn

    End Function
End Module

' Draws external spur gear geometry onto a Graphics surface: the teeth of a round gear, the tooth
' sketch of a face gear, and a straight rack. Each routine takes a tooth outline, either as a flat
' x,y array or as a collection of sketch lines from the Spur object, and places one copy per
' tooth. Round and face gears get their copies by rotating about the centre; the rack shifts each
' copy by one circular pitch. The points then go to shared 3D projection helpers along with the
' centre, view angles and scale. Every tooth is phased by the assembly position's mate
' compensation angle, and round gear teeth also by a backlash angle. The pen and point array are
' passed by reference, so the tooth routine can return a refilled curvePoints and a pen with
' lowered alpha.
Partial Module DrawRoutines

    'Helper Methods
    Sub DrawSpurExternalTeeth(ByVal g As Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByRef penSL As Pen, ByRef curvePoints() As PointF, ByRef m_DB() As Double, _
                               ByVal myCX As Single, ByVal myCY As Single, ByVal myCZ As Single, ByVal Axis As Char, ByVal sngEW As Single, _
                               ByVal sngNS As Single, ByVal Scale As Single)

        'Draws spur teeth
        '----------------INITIALIZATIONS----------------
        Dim i As Integer 'Counter
        ' Angular position of the current tooth in radians: i/N of a full turn, then shifted by
        ' the mate phase and the backlash angle.
        Dim a As Single 'Tooth Loop Angle
        Dim dblX As Double 'X Coordinate
        Dim dblY As Double 'Y Coordinate
        Dim dblZ As Double 'Z Coordinate
        ' An angle in radians, formed as a thickness change divided by a diameter, which equals
        ' half that change over the radius.
        Dim dblCB As Double 'Change in Base Diameter
        ' sngX3/sngY3 keep the current tooth's first profile point in gear-local coordinates,
        ' before the centre offset and projection are applied.
        Dim sngX3 As Single
        Dim sngY3 As Single
        ' After the slice loop, sngX4/sngY4 hold the current tooth's last profile point, which is
        ' where the arc to the previous tooth starts.
        Dim sngX4 As Single
        Dim sngY4 As Single
        ' sngX5/sngY5 keep tooth 0's last profile point so the arc after the loop can join the
        ' last tooth back to the first.
        Dim sngX5 As Single
        Dim sngY5 As Single
        ' sngX6/sngY6 carry the previous tooth's first point into the next pass. They are only
        ' read when i is not 0, so they are set before first use.
        Dim sngX6 As Single
        Dim sngY6 As Single
        ' Selects which entry of the form's east-west and north-south view angle arrays applies to
        ' the active tab.
        Dim intSelectedIndex As Short
        '-------------END OF INITIALIZATIONS-------------
        intSelectedIndex = DefaultGTX.tabGearTraxSelectedIndex
        'Define Loop Counter
        i = c.intNumberOfTeeth

        ' The same mate phase is added to every tooth in both passes, so the minimum thickness
        ' overlay lines up with the main teeth.
        Dim sngMA As Single = myAP.sngMateCompensateAngle

        For i = 0 To c.intNumberOfTeeth - 1

            ' Example: with 24 teeth, i = 6 gives 6/24 × 2π = π/2, a quarter turn.
            a = CSng(i / c.intNumberOfTeeth * Math.PI * 2)
            'Add Backlash to Loop Angle

            If myAP.dblOperatingPitchDiameter(True) > 0 Then
                Dim dblExDist As Double
                ' Thickness term from centre distance extension, 2 × extension × tan(pressure
                ' angle). Example: extension 0.01 at 20° gives 2 × 0.01 × 0.364 ≈ 0.0073.
                dblExDist = 2 * myAP.dblCenterDistanceExtension * Math.Tan(c.dblPressureAngle * Deg2Rad)
                If c.Gear_Standard = Spur.Standards.DIN_867 Then
                    ' The DIN allowance is divided by 1000 and by 25.4 and by cos(helix angle)
                    ' before scaling by c.Inch. The leading minus gives it the opposite sign to
                    ' the backlash term in the other branch.
                    dblCB = -(c.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(c.dblHelicalAngle * Deg2Rad) / 25.4 * c.Inch + dblExDist) / myAP.dblOperatingPitchDiameter(True)     'Use BACKLASH SIGN
                Else
                    ' Example: backlash 0.004 plus an extension term of 0.0073, over an operating
                    ' pitch diameter of 2, gives ≈ 0.0057 rad.
                    dblCB = (c.dblBacklash + dblExDist) / myAP.dblOperatingPitchDiameter(True)     'Use BACKLASH SIGN
                End If
            Else
                If c.Gear_Standard = Spur.Standards.DIN_867 Then
                    ' Without an operating pitch diameter, the nominal pitch diameter is the
                    ' divisor and no extension term is added.
                    dblCB = -((c.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(c.dblHelicalAngle * Deg2Rad))) / 25.4 * c.Inch / c.dblPitchDiameter     'Use BACKLASH SIGN
                Else
                    ' Example: backlash 0.004 on pitch diameter 2 gives 0.002 rad.
                    dblCB = (c.dblBacklash / c.dblPitchDiameter)     'CB is a component of the tooth loop angle
                End If
            End If

            ' intBackLashDirection picks which way the backlash angle turns the teeth. A value of
            ' 0 leaves only the mate phase.
            a = a + sngMA + dblCB * myAP.intBackLashDirection    'Make allowance for Backlash and Mate Phase.

            '-------------------Draw Involute Profile of the TOOTH------------------
            'Loop For Tooth Slices (Number is achieved depends on current zoom level)
            Dim lngUbound As Short = curvePoints.Length - 1

            ' Sine and cosine of the cross-shaft angle, used to tilt each profile point about the
            ' x axis when that angle is not zero.
            Dim a1 As Single = Math.Sin(myAP.dblSpurCrossShaftAngle * Deg2Rad)
            Dim a2 As Single = Math.Cos(myAP.dblSpurCrossShaftAngle * Deg2Rad)
            'Slices for left flank

            For k As Integer = 0 To lngUbound * 2 Step 2
                ' m_DB holds x,y pairs, and pair k/2 is read up to index 2 × (curvePoints.Length −
                ' 1) + 1, so m_DB needs at least twice as many values as curvePoints has points.
                ' The pair is rotated by −a about the gear centre: x' = x cos a + y sin a, y' = y
                ' cos a − x sin a.
                dblX = m_DB(k) * Math.Cos(a) + m_DB(k + 1) * Math.Sin(a)
                dblY = -(m_DB(k) * Math.Sin(a) - m_DB(k + 1) * Math.Cos(a))
                ' k = 0 is the profile's first point, kept in sngX3. Every later k overwrites
                ' sngX4, so it ends on the last point.
                If k = 0 Then
                    sngX3 = CSng(dblX)
                    sngY3 = CSng(dblY)
                Else
                    sngX4 = CSng(dblX)
                    sngY4 = CSng(dblY)
                    If i = 0 Then
                        sngX5 = CSng(dblX)
                        sngY5 = CSng(dblY)
                    End If
                End If
                ' There are three projection paths: plain (no shaft or cross-shaft angle),
                ' cross-shaft tilt, and shaft angle set. Only the plain path adds the centre and
                ' scales before the view rotation.
                If myAP.dblSpurShaftAngle = 0 Then

                    If myAP.dblSpurCrossShaftAngle = 0 Then

                        ' The point is offset to the gear centre and scaled here. Division by
                        ' c.Inch happens only after the view rotation.
                        dblX = (dblX + myCX) * Scale
                        dblY = (dblY + myCY) * Scale
                        Dim sngX As Single = CSng(dblX)
                        Dim sngY As Single = CSng(dblY)
                        Dim sngZ As Single = myCZ * Scale
                        ' sngX and sngY are read back after this call, so the rotated values come
                        ' from RotatePoint3d changing them in place.
                        RotatePoint3d(sngX, sngY, sngZ, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex), 1)
                        dblY = sngY
                        dblX = sngX
                        curvePoints(CInt(k / 2)).X = CSng(dblX / c.Inch)
                        curvePoints(CInt(k / 2)).Y = CSng(dblY / c.Inch)

                    Else
                        Dim sngX As Single = CSng(dblX)
                        ' Tilt about x: y becomes cos × y and z becomes sin × y. The "× 0" terms
                        ' stand for the profile's zero z. Example: a 90° cross-shaft angle moves
                        ' all of y into z.
                        Dim sngY As Single = CSng(a2 * dblY - a1 * 0)
                        Dim sngZ As Single = CSng(a2 * 0 + a1 * dblY)
                        ' RotatePoint3dRev3 takes the centre, shaft angle, mate angle and view
                        ' angles separately and returns the projected point. Scale and c.Inch are
                        ' applied to its result, not before the call.
                        Dim Point() As Double = RotatePoint3dRev3(sngX, sngY, sngZ, myCX, myCY, -myCZ, 0, CSng(myAP.dblSpurShaftAngle), myAP.sngMateAngle, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex))

                        curvePoints(CInt(k / 2)).X = CSng(Point(0) / c.Inch * Scale)
                        curvePoints(CInt(k / 2)).Y = CSng(Point(1) / c.Inch * Scale)

                        dblX = sngX
                        dblY = sngY
                        dblZ = sngZ

                    End If
                Else
                    ' On this path y is negated before projection. The matching arc call below
                    ' also passes negated y so both stay on the same side.
                    Dim Point() As Double = RotatePoint3dRev3(dblX, -dblY, 0, myCX, myCY, -myCZ, 0, CSng(myAP.dblSpurShaftAngle), myAP.sngMateAngle, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex))
                    curvePoints(CInt(k / 2)).X = CSng(Point(0) / c.Inch * Scale)
                    curvePoints(CInt(k / 2)).Y = CSng(Point(1) / c.Inch * Scale)
                End If

            Next k

            '-----------------DRAW THE FLANKS OF THE TOOTH-----------------
            'Draw Tooth Root
            '----------------------ADJUST CURVEPOINTS()-----------------------
            lngUbound = UBound(curvePoints)

            '------Draw Left Flank
            DrawCurveCI(g, penSL, curvePoints, 0)

            ' Joins this tooth's last point to the previous tooth's first point with an arc about
            ' the gear centre. Tooth 0 has no previous tooth, and no arc is drawn when a
            ' cross-shaft angle is set.
            If i <> 0 Then
                If myAP.dblSpurCrossShaftAngle = 0 Then
                    If myAP.dblSpurShaftAngle = 0 Then
                        ' The stored local points get the centre added and are divided by c.Inch
                        ' here, while Scale is passed to the arc routine separately.
                        DrawArc3dByCSE(g, penSL, "Z", (sngX4 + myCX) / c.Inch, (sngY4 + myCY) / c.Inch, (sngX6 + myCX) / c.Inch, (sngY6 + myCY) / c.Inch, myCX / c.Inch, myCY / c.Inch, 0, 0, myCZ / c.Inch, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex), CSng(0.0#), CShort(5), Scale, 1)
                    Else
                        ' y is negated to match the point projection path used when a shaft angle
                        ' is set.
                        DrawArc3dByCSERev3(g, penSL, "Z", sngX4, -sngY4, sngX6, -sngY6, CSng(myAP.dblSpurShaftAngle), myAP.sngMateAngle, myCX, myCY, myCZ, 0, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex), 5, Scale / c.Inch, -1)
                    End If
                End If
            End If


            '----------------------FILL IN THE TIP OF TEETH-----------------------
            sngX6 = sngX3
            ' This tooth's first point becomes the end of the arc drawn for the next tooth.
            sngY6 = sngY3

        Next i

        'Draw the last arc

        If myAP.dblSpurShaftAngle = 0 Then
            ' Closes the ring with an arc from tooth 0's last point to the last tooth's first
            ' point. It is only drawn when the shaft angle is 0.
            DrawArc3dByCSE(g, penSL, "Z", (sngX5 + myCX) / c.Inch, (sngY5 + myCY) / c.Inch, (sngX6 + myCX) / c.Inch, (sngY6 + myCY) / c.Inch, myCX / c.Inch, myCY / c.Inch, 0, 0, myCZ / c.Inch, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex), CSng(0.0#), CShort(5), Scale, 1)
        End If

        ' The overlay below always runs for a gear at minimum material condition. For any other
        ' gear it needs PRO mode on here and the menu option checked on the next line.
        If DefaultGTX.PROMode = False And c.Material_Condition <> MaterialCondition.Minimum_Material_Condition Then Exit Sub

        If DefaultGTX.mnuPROShowMinimumToothThicknessChecked = False And c.Material_Condition <> MaterialCondition.Minimum_Material_Condition Then Exit Sub

        '-----------------------------MINIMUM TOOTH THICKNESS-----------------------

        c.Recalculate = True
        ' The minimum material profile comes back in the same x,y-pair layout as m_DB.
        Dim dblDB() As Double = c.myDB(MaterialCondition.Minimum_Material_Condition, True, True)

        ' Empties the caller's array, since it is passed ByRef. AddPoint then appends one point
        ' per pair, so the length matches dblDB. On return the caller holds the overlay's last
        ' tooth points.
        ReDim curvePoints(-1)

        For k As Integer = 0 To dblDB.Length - 1 Step 2
            AddPoint(curvePoints, dblDB(k), dblDB(k + 1), Scale)
        Next

        Dim i1 As Short
        Dim i2 As Short

        ' Non-pinion example: 21 teeth gives 11 − 1 = 10, and 20 teeth gives 10 − 1 = 9. The
        ' result is clamped at 0, a pinion gets 0, and i2 is 1 either way.
        If Not c.IsPinion Then
            If IsOdd(c.intNumberOfTeeth) Then
                'Skip half the teeth
                i1 = (c.intNumberOfTeeth + 1) / 2 - 1
            Else
                'Skip half the teeth less one
                i1 = -1 + c.intNumberOfTeeth / 2
            End If
            If i1 < 0 Then i1 = 0
            i2 = 1

        Else
            i1 = 0
            i2 = 1
        End If

        For i = 0 To c.intNumberOfTeeth - 1

            a = CSng(i / c.intNumberOfTeeth * Math.PI * 2)
            'Add Backlash to Loop Angle

            If myAP.dblOperatingPitchDiameter(True) > 0 Then
                Dim dblExDist As Double
                dblExDist = 2 * myAP.dblCenterDistanceExtension * Math.Tan(c.dblPressureAngle * Deg2Rad)
                ' In this pass the operating-diameter branch uses backlash plus the extension term
                ' for every standard. The DIN allowance applies only when no operating diameter is
                ' set.
                dblCB = (c.dblBacklash + dblExDist) / myAP.dblOperatingPitchDiameter(True)     'Use BACKLASH SIGN
            Else
                If c.Gear_Standard = Spur.Standards.DIN_867 Then
                    dblCB = -(c.intDINUpperToothThicknessAllowance / 1000 / Math.Cos(c.dblHelicalAngle * Deg2Rad)) / 25.4 * c.Inch / c.dblPitchDiameter     'Use BACKLASH SIGN
                Else
                    dblCB = (c.dblBacklash / c.dblPitchDiameter)     'CB is a component of the tooth loop angle
                End If
            End If

            a = a + sngMA + dblCB * myAP.intBackLashDirection    'Make allowance for Backlash and Mate Phase.

            ' curvePoints was rebuilt from dblDB, so this bound is exactly dblDB.Length / 2 − 1
            ' and the k loop stays inside dblDB.
            Dim lngDBUB As Short = CShort(curvePoints.Length - 1)

            'Slices for left flank
            For k As Short = 0 To lngDBUB * 2 Step 2
                ' Same −a rotation as the main pass. This pass has no cross-shaft tilt, so there
                ' are only two projection paths.
                dblX = dblDB(k) * Math.Cos(a) + dblDB(k + 1) * Math.Sin(a)
                dblY = -(dblDB(k) * Math.Sin(a) - dblDB(k + 1) * Math.Cos(a))
                If myAP.dblSpurShaftAngle = 0 Then

                    dblX = (dblX + myCX) * Scale
                    dblY = (dblY + myCY) * Scale
                    Dim sngX As Single = CSng(dblX)
                    Dim sngY As Single = CSng(dblY)
                    Dim sngZ As Single = myCZ * Scale
                    RotatePoint3d(sngX, sngY, sngZ, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex), 1)
                    dblY = sngY
                    dblX = sngX
                    curvePoints(CInt(k / 2)).X = CSng(dblX / c.Inch)
                    curvePoints(CInt(k / 2)).Y = CSng(dblY / c.Inch)

                Else
                    Dim Point() As Double = RotatePoint3dRev3(dblX, -dblY, 0, myCX, myCY, -myCZ, 0, CSng(myAP.dblSpurShaftAngle), myAP.sngMateAngle, frmGearTrax.sngEW(intSelectedIndex), frmGearTrax.sngNS(intSelectedIndex))
                    curvePoints(CInt(k / 2)).X = CSng(Point(0) / c.Inch * Scale)
                    curvePoints(CInt(k / 2)).Y = CSng(Point(1) / c.Inch * Scale)
                End If

            Next k

            '-----------------DRAW THE FLANKS OF THE TOOTH-----------------
            'Draw Tooth Root
            '----------------------ADJUST CURVEPOINTS()-----------------------
            lngDBUB = UBound(curvePoints)

            '------Draw Left Flank
            penSL.Color = Color.FromArgb(150, penSL.Color)
            ' FromArgb replaces the alpha, so repeating this on every tooth keeps it at 150. The
            ' change persists on the caller's pen. Curve tension is 0.2 here, against 0 for the
            ' main teeth.
            DrawCurveCI(g, penSL, curvePoints, 0.2)

            sngX6 = sngX3
            sngY6 = sngY3

        Next i


    End Sub

    ''' <summary>
    ''' Draws a face gear tooth from sketch lines at the pitch radius and at pitch radius plus face
    ''' width, repeated for every tooth. It adds seven intermediate sections at tooth 0's position
    ''' and two joining lines per tooth. The first line entity of each section is not drawn; its end
    ''' points are kept for the joining lines.
    ''' </summary>
    Sub DrawSpurExternalFaceGear(ByVal g As System.Drawing.Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByVal objPAP As AssyPosition, ByRef penSL As Pen, ByRef curvePoints() As System.Drawing.PointF, ByRef m_DB() As Double, ByVal myCX As Single, ByVal myCY As Single, ByVal myCZ As Single, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

        'Draws spur face gear
        '----------------INITIALIZATIONS----------------
        Dim sngX0 As Single
        Dim sngY0 As Single
        Dim sngX1 As Single
        Dim sngY1 As Single
        Dim sngX3 As Single
        Dim sngY3 As Single
        Dim sngX4 As Single
        Dim sngY4 As Single
        'Draws Spur Gear Face
        'TH,TT,RM

        Dim collines As Collection
        ' Inner section at zero offset. dblA is the pitch radius, used as the second coordinate
        ' when each sketch line is rotated.
        collines = c.colFaceGearSketchEntities(0, c.dblAddendum, False)
        Dim dblA As Double = c.dblPitchDiameter / 2
        For i As Integer = 0 To c.intNumberOfTeeth - 1
            ' The angle is negative, so teeth are laid out in the opposite direction to
            ' DrawSpurExternalTeeth's i/N. Example: with 10 teeth, i = 1 gives −36°.
            Dim A As Single = CSng((-i / c.intNumberOfTeeth) * Math.PI * 2)
            A = A + myAP.sngMateCompensateAngle

            Dim j As Short = 0
            For Each dxfe As LineCI In collines
                With dxfe
                    'Draw Line
                    If j > 0 Then
                        ' Xs and dblA are rotated together by A, so each line lands at radius dblA
                        ' at this tooth's angle.
                        Dim dblX0 As Double = .Xs * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY0 As Double = -(.Xs * Math.Sin(A) - dblA * Math.Cos(A))
                        Dim dblX1 As Double = .Xe * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY1 As Double = -(.Xe * Math.Sin(A) - dblA * Math.Cos(A))

                        ' Y and X are passed swapped, the sketch's Ys becomes the depth (negated),
                        ' the mate angle is converted to radians, and Scale is divided by c.Inch.
                        DrawLine3dRev2(g, penSL, dblY0, dblX0, -.Ys, dblY1, dblX1, -.Ye, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / c.Inch, 1)

                    Else
                        ' The first entity's end points go to sngX0..sngY1 and are overwritten on
                        ' each tooth, so the last tooth's values are what remain.
                        Dim dblX0 As Double = .Xs * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY0 As Double = -(.Xs * Math.Sin(A) - dblA * Math.Cos(A))
                        Dim dblX1 As Double = .Xe * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY1 As Double = -(.Xe * Math.Sin(A) - dblA * Math.Cos(A))
                        sngX0 = CSng(dblX0)
                        sngY0 = CSng(dblY0)
                        sngX1 = CSng(dblX1)
                        sngY1 = CSng(dblY1)
                    End If
                    ' Set after the first entity, so every later line in the collection is drawn.
                    j = 1
                End With
            Next

        Next

        ' Outer section at an offset of one face width, at radius pitch radius plus face width.
        collines = c.colFaceGearSketchEntities(c.dblFaceWidth, c.dblAddendum, False)
        dblA = c.dblPitchDiameter / 2 + c.dblFaceWidth

        For i As Integer = 0 To c.intNumberOfTeeth - 1
            Dim A As Single = CSng((-i / c.intNumberOfTeeth) * Math.PI * 2)
            A = A + myAP.sngMateCompensateAngle

            Dim j As Short = 0
            For Each dxfe As LineCI In collines
                With dxfe
                    'Draw Line
                    If j > 0 Then
                        Dim dblX0 As Double = .Xs * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY0 As Double = -(.Xs * Math.Sin(A) - dblA * Math.Cos(A))
                        Dim dblX1 As Double = .Xe * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY1 As Double = -(.Xe * Math.Sin(A) - dblA * Math.Cos(A))

                        DrawLine3dRev2(g, penSL, dblY0, dblX0, -.Ys, dblY1, dblX1, -.Ye, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / c.Inch, 1)

                    Else
                        Dim dblX0 As Double = .Xs * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY0 As Double = -(.Xs * Math.Sin(A) - dblA * Math.Cos(A))
                        Dim dblX1 As Double = .Xe * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY1 As Double = -(.Xe * Math.Sin(A) - dblA * Math.Cos(A))
                        ' Outer first-entity end points, used with sngX0..sngY1 for the joining
                        ' lines.
                        sngX3 = CSng(dblX0)
                        sngY3 = CSng(dblY0)
                        sngX4 = CSng(dblX1)
                        sngY4 = CSng(dblY1)
                    End If
                    j = 1
                End With
            Next

        Next

        'Expandable MajorDiameterOfFace

        Dim NewX0 As Double
        Dim NewY0 As Double
        Dim NewX1 As Double
        Dim NewY1 As Double

        ' Seven sections at 1/8 to 7/8 of the face width, placed only at the mate compensation
        ' angle. Example: face width 0.8 gives offsets 0.1 to 0.7.
        For intEighth As Integer = 1 To 7 Step 1
            Dim A As Single = myAP.sngMateCompensateAngle
            Dim dblOffsetFromPD As Double = intEighth / 8 * c.dblFaceWidth
            collines = c.colFaceGearSketchEntities(dblOffsetFromPD, c.dblAddendum, False)
            dblA = dblOffsetFromPD + c.dblPitchDiameter / 2
            Dim j As Short = 0
            For Each dxfe As LineCI In collines
                With dxfe
                    'Draw Line
                    If j > 0 Then
                        Dim dblX0 As Double = .Xs * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY0 As Double = -(.Xs * Math.Sin(A) - dblA * Math.Cos(A))
                        Dim dblX1 As Double = .Xe * Math.Cos(A) + dblA * Math.Sin(A)
                        Dim dblY1 As Double = -(.Xe * Math.Sin(A) - dblA * Math.Cos(A))
                        DrawLine3dRev2(g, penSL, dblY0, dblX0, -.Ys, dblY1, dblX1, -.Ye, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / c.Inch, 1)
                    End If
                    j = 1
                End With
            Next
        Next

        For i As Integer = 0 To c.intNumberOfTeeth - 1
            ' No mate compensation is added on this pass, unlike the section loops above.
            Dim A As Single = CSng((-i / c.intNumberOfTeeth) * Math.PI * 2)

            'Draw horizontal line that completes enclosure of the root area
            ' At the tip of the tooth
            Dim sngZ As Single = CSng(c.dblAddendum)
            ' Joins the inner first-entity start to the outer one at height +addendum, rotated to
            ' this tooth's angle.
            NewX0 = sngX0 * Math.Cos(A) + sngY0 * Math.Sin(A)
            NewY0 = -(sngX0 * Math.Sin(A) - sngY0 * Math.Cos(A))
            NewX1 = sngX3 * Math.Cos(A) + sngY3 * Math.Sin(A)
            NewY1 = -(sngX3 * Math.Sin(A) - sngY3 * Math.Cos(A))
            DrawLine3dRev2(g, penSL, NewY0, NewX0, sngZ, NewY1, NewX1, sngZ, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / c.Inch, 1)

            ' Same joining line for the first entity's end points.
            NewX0 = sngX1 * Math.Cos(A) + sngY1 * Math.Sin(A)
            NewY0 = -(sngX1 * Math.Sin(A) - sngY1 * Math.Cos(A))
            NewX1 = sngX4 * Math.Cos(A) + sngY4 * Math.Sin(A)
            NewY1 = -(sngX4 * Math.Sin(A) - sngY4 * Math.Cos(A))
            DrawLine3dRev2(g, penSL, NewY0, NewX0, sngZ, NewY1, NewX1, sngZ, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / c.Inch, 1)

        Next

    End Sub

    ''' <summary>
    ''' Draws a straight rack. Each tooth outline is built from m_DB pairs mirrored about its centre
    ''' line and shifted one circular pitch per tooth. The method then draws end and back lines, a
    ''' dashed pitch line, an addendum modification line, and a faint 3D rack body.
    ''' </summary>
    Sub DrawSpurExternalRack(ByVal g As Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByVal objPAP As AssyPosition, ByRef penSL As Pen, ByRef curvePoints() As PointF, ByRef m_DB() As Double, _
                             ByVal myCX As Single, ByVal myCY As Single, ByVal myCZ As Single, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

        'Draws spur teeth
        '----------------INITIALIZATIONS----------------
        Dim i As Integer 'Counter
        Dim sngX1 As Single
        Dim sngY1 As Single
        Dim sngX2 As Single
        Dim sngY2 As Single
        Dim sngX3 As Single
        Dim sngY3 As Single
        Dim sngX4 As Single
        Dim sngY4 As Single
        Dim sngX5 As Single
        Dim sngY5 As Single
        Dim sngX6 As Single
        Dim sngY6 As Single
        Dim intSelectedIndex As Short
        '-------------END OF INITIALIZATIONS-------------
        intSelectedIndex = DefaultGTX.tabGearTraxSelectedIndex

        Dim sngRackOffset As Single
        Dim dblBLH As Double
        ' Half the backlash times cos(pressure angle). It is multiplied by 0 where it is used
        ' below.
        Dim sngDB As Double = c.dblBacklash / 2 * Math.Cos(c.dblPressureAngle * Deg2Rad)
        Dim sngInch As Single = c.Inch
        ' Dash pattern in pen widths: dash 2, gap 4, dash 15, gap 4, dash 2, gap 4.
        Dim v() As Single = {2, 4, 15, 4, 2, 4}
        ' Width is 1/DpiX. The pen is disposed at the end of the method and also on the early
        ' exit.
        Dim penPL As New Pen(System.Drawing.Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, Default1.objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)

        penPL.DashPattern = v


        Dim sngMA As Single = myAP.sngMateCompensateAngle

        For i = 0 To c.intNumberOfTeeth - 1

            ' Tooth i is shifted i circular pitches along y.
            sngRackOffset = i * c.dblCirclePitch

            If Not objPAP Is Nothing Then
                ' Mate angle × mating pitch radius gives an arc length, converted from the mate's
                ' unit factor to this rack's.
                sngRackOffset = sngRackOffset + myAP.sngMateCompensateAngle * objPAP.objComponent.dblPitchDiameter / 2 / objPAP.objComponent.inch * c.Inch
            Else
                ' Without a mate, 20 × CP / (2π) is the pitch radius of a 20-tooth gear with the
                ' same pitch. Example: CP 0.3142 gives ≈ 1.0.
                sngRackOffset = sngRackOffset + myAP.sngMateCompensateAngle * (20 * c.dblCirclePitch / Math.PI / 2 * c.Inch)
            End If

            ' Returns without drawing when there is no profile, disposing the pitch pen first.
            If m_DB Is Nothing Then penPL.Dispose() : Exit Sub
            ' Each tooth spans y from −CP/2 to +CP/2 about its offset. The upper half uses m_DB
            ' pairs 0, 3, 4 and 2; the lower half repeats them with y negated.
            sngX1 = CSng(m_DB(0))
            sngY1 = CSng(-c.dblCirclePitch / 2 + sngRackOffset)

            sngX2 = CSng(m_DB(0))
            sngY2 = CSng(m_DB(1) + sngRackOffset)
            ' Start of tooth 0, kept for the end line and the pitch lines after the loop.
            If i = 0 Then
                sngX5 = sngX1
                sngY5 = sngY1
            End If

            DrawLine3dRev2(g, penSL, sngX1, sngY1, 0, sngX2, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)
            Dim bSwitch As Boolean = False
            sngX1 = sngX2
            sngY1 = sngY2
            sngX2 = CSng(m_DB(6))
            sngY2 = CSng(m_DB(7) + sngRackOffset)

            'Draw Passing Line along the contact diameter
            DrawLine3dRev2(g, penSL, sngX1, sngY1, 0, sngX2, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

            sngX3 = CSng(m_DB(4))
            sngY3 = CSng(m_DB(5) + sngRackOffset)

            sngX1 = CSng(m_DB(6))
            sngY1 = CSng(m_DB(7) + sngRackOffset)
            sngX2 = CSng(m_DB(8))
            sngY2 = CSng(m_DB(9) + sngRackOffset)

            ' Arc from pair 3 to pair 4, centred on pair 2.
            DrawArc3dByCSE(g, penSL, "Z", sngX1, sngY1, sngX2, sngY2, sngX3, sngY3, myCX, myCY, myCZ, sngEW, sngNS, myAP.sngMateAngle, CShort(5), Scale / sngInch, 1)

            ' Line across the top at x = m_DB(8), from the mirrored point to the original one.
            sngX1 = CSng(m_DB(8))
            sngY1 = CSng(-m_DB(9) + sngRackOffset)
            sngX2 = CSng(m_DB(8))
            sngY2 = CSng(m_DB(9) + sngRackOffset)
            DrawLine3dRev2(g, penSL, sngX1, sngY1, 0, sngX2, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

            sngX3 = CSng(m_DB(4))
            sngY3 = CSng(-m_DB(5) + sngRackOffset)
            sngX1 = CSng(m_DB(8))
            sngY1 = CSng(-m_DB(9) + sngRackOffset)
            sngX2 = CSng(m_DB(6))
            sngY2 = CSng(-m_DB(7) + sngRackOffset)
            ' Mirrored arc, drawn from pair 4 back to pair 3 so the outline keeps running in one
            ' direction.
            DrawArc3dByCSE(g, penSL, "Z", sngX1, sngY1, sngX2, sngY2, sngX3, sngY3, myCX, myCY, myCZ, sngEW, sngNS, myAP.sngMateAngle, CShort(5), Scale / sngInch, 1)

            sngX1 = CSng(m_DB(6))
            sngY1 = CSng(-m_DB(7) + sngRackOffset)
            sngX2 = CSng(m_DB(0))
            sngY2 = CSng(-m_DB(1) + sngRackOffset)
            DrawLine3dRev2(g, penSL, sngX1, sngY1, 0, sngX2, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

            sngX1 = sngX2
            sngY1 = sngY2

            sngX2 = CSng(m_DB(0))
            ' Ends at +CP/2, which is where the next tooth starts (−CP/2 + CP).
            sngY2 = CSng(c.dblCirclePitch / 2 + sngRackOffset)

            ' The last tooth's end point, kept for the closing lines.
            sngX6 = sngX2
            sngY6 = sngY2

            DrawLine3dRev2(g, penSL, sngX1, sngY1, 0, sngX2, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)
            bSwitch = False
        Next

        'Draw horizontal line that completes enclosure of the root area

        sngX1 = sngX5
        sngY1 = sngY5
        sngX2 = myAP.dblCenterDistanceActual + c.dblPitchDepthRack
        sngY2 = sngY5
        ' x positions are measured from dblBLH: the back edge is at dblBLH + pitch depth and the
        ' tooth side at dblBLH − addendum. This end line sits at the first tooth's start.
        DrawLine3dRev2(g, penSL, dblBLH + c.dblPitchDepthRack, sngY1, 0, dblBLH - c.dblAddendum, sngY1, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

        sngX1 = sngX6
        sngY1 = sngY6
        sngX4 = myAP.dblCenterDistanceActual + c.dblPitchDepthRack
        sngY4 = sngY6
        ' Back edge along the full rack, from sngY6 to sngY2, which holds sngY5.
        DrawLine3dRev2(g, penSL, dblBLH + c.dblPitchDepthRack, sngY1, 0, dblBLH + c.dblPitchDepthRack, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)
        ' End line at the last tooth's end.
        DrawLine3dRev2(g, penSL, dblBLH + c.dblPitchDepthRack, sngY4, 0, dblBLH - c.dblAddendum, sngY4, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

        'Draw Pitch Line
        sngY1 = sngY5
        sngY2 = sngY6
        ' Dashed pitch line over the full rack length, at x = dblBLH.
        DrawLine3dRev2(g, penPL, dblBLH, sngY1, 0, dblBLH, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

        penPL.Color = System.Drawing.Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, Default1.objOptions.Style.Color_Pitch_Line)


        'Draw Addendum Modification
        sngY1 = sngY5
        sngY2 = sngY6
        ' Addendum modification line at dblBLH − modification, drawn with the same dashed pen.
        DrawLine3dRev2(g, penPL, dblBLH - c.dblAddendumModification, sngY1, 0, dblBLH - c.dblAddendumModification, sngY2, 0, 0, 0, myCX, myCY, myCZ, sngEW, sngNS, CSng(myAP.sngMateAngle * Deg2Rad), Scale / sngInch, 1)

        ' Body pen with alpha 120 and the outline colour, so the body is drawn fainter than the
        ' teeth.
        Dim penBR As New Pen(System.Drawing.Color.FromArgb(120, penSL.Color), 1 / g.DpiX)
        ' Rack body from +face width/2 to −face width/2 and N × CP long, starting at sngY5 because
        ' sngDB is multiplied by 0.
        DrawRack3dRev2(g, penBR, penBR, "Z", c.dblFaceWidth / 2, -c.dblFaceWidth / 2, c.dblPitchDepthRack + c.dblAddendum, c.intNumberOfTeeth * c.dblCirclePitch, -c.dblAddendum, sngY5 - sngDB * 0, myCZ, myCX, myCY, myCZ, sngEW, sngNS, CShort(c.intNumberOfTeeth), dblBLH, c.dblCirclePitch, c.dblHelicalAngle, c.Helix_Direction, myAP.sngMateAngle, Scale / c.Inch)
        ' Both locally created pens are released here; penSL belongs to the caller and is left
        ' open.
        penBR.Dispose()
        penPL.Dispose()

    End Sub

End Module

' Draws the line of action for a pair of meshing spur gears onto a GDI+ Graphics, using the
' assembly position passed in and its parent position. It exits early for a cycloidal gear, a
' disabled display option, HighSpeed image quality, missing or non-spur parts and face racks.
' Otherwise it takes one of three geometry paths: internal mesh, external gear with rack, or two
' external gears. Each path computes base, tangent and tip points in coordinates divided by each
' part's Inch value, rotates them by the layout or mate angle, and passes them to the DrawLine3d,
' DrawLine3dRev1, DrawCircle3dRev2 and DrawCirclePoint3d helpers. Besides the passed parts it
' reads the DefaultGTX gear and assembly objects, and the rack path writes
' DefaultGTX.dblRackLineOfActionLength.
Partial Module DrawRoutines

    ''' <summary>
    ''' sngEW, sngNS and Scale are forwarded unchanged to every drawing helper. Fig30 only matters
    ''' on the internal-gear path, where it adds a second, mirrored set of tangent lines and point
    ''' markers.
    ''' </summary>
    Public Sub DrawLineOfAction(ByVal g As System.Drawing.Graphics, ByVal myAP1 As AssyPosition, ByVal sngEW As Single, ByVal sngNS As Single, _
                                   ByVal Scale As Single, ByVal Fig30 As Boolean, ByRef mx1 As Single, ByRef my1 As Single, ByRef mx2 As Single, ByRef my2 As Single)

        Dim PenBlack As System.Drawing.Pen
        Dim PenBluelight As System.Drawing.Pen
        Dim PenRed As System.Drawing.Pen
        Dim PenGreen As System.Drawing.Pen
        Dim PenYellow As System.Drawing.Pen
        Dim PenGrayDash As System.Drawing.Pen
        ' blnInternal and blnExternalRack choose the geometry path; when both stay False the
        ' two-external-gears branch runs.
        Dim blnInternal As Boolean = False
        Dim blnExternalRack As Boolean = False

        Dim objAP2 As AssyPosition
        Dim objPart1 As Object
        Dim objPart2 As Object
        Dim sngGearRadius1 As Single
        Dim sngGearRadius2 As Single

        Dim dblPA1 As Double
        Dim sngXa As Single
        Dim sngYa As Single
        Dim sngXaTip As Single
        Dim sngYaTip As Single

        Dim sngTip As Single
        Dim dblLineAngle As Single
        Dim pcSpurP As Spur
        Dim pcSpurG As Spur
        Dim intFirstTimeFlip As Integer
        Dim objAPP As AssyPosition
        Dim objAPG As AssyPosition
        Dim dblPressureAngle As Double
        Dim sngX1 As Single
        Dim sngY1 As Single
        Dim sngZ1 As Single
        Dim sngX2 As Single
        Dim sngY2 As Single
        Dim sngZ2 As Single
        Dim dblDeltaX As Double
        Dim dblDeltaY As Double
        Dim sngLineAngle As Single
        Dim dblLength As Double
        Dim dblB1 As Double
        Dim dblAngleRP0 As Double
        Dim dblAngleRP As Double
        Dim dblR1 As Double
        Dim dblC As Double
        Dim TipX1 As Double
        Dim TipY1 As Double
        Dim TipX2 As Double
        Dim TipY2 As Double
        Dim dblCircleEcc As Double
        Dim sng_x_temp As Single
        Dim sng_y_temp As Single
        Dim sngTempAngle As Single
        Dim sngTempVariable As Single
        Dim dblTempPressureAngle As Double
        Dim dblTempAngle2 As Double
        Dim dblTempRadius As Double
        Dim dblAngle As Double
        Dim intT As Short
        Dim dblTempLength As Double
        Dim dblTempX1 As Double
        Dim dblTempY1 As Double

        Dim dblPart1CenterX As Single
        Dim dblPart1CenterY As Single
        Dim dblPart1CenterZ As Single
        Dim dblPart2CenterX As Single
        Dim dblPart2CenterY As Single
        Dim dblPart2CenterZ As Single
        Dim dblAngle1 As Double
        Dim dblSide_a As Double
        Dim dblSide_b As Double
        Dim dblSide_c As Double
        Dim dblAngle2 As Double
        Dim dblCAngle As Double
        Dim dblXP As Double
        Dim dblYP As Double
        Dim dblXG As Double
        Dim dblYG As Double
        Dim dblAngleR180 As Double
        Dim dblX3 As Double
        Dim dblY3 As Double
        Dim dblX4 As Double
        Dim dblY4 As Double

        Dim sngX_Spur1 As Single
        Dim sngY_Spur1 As Single
        Dim sngZ_Spur1 As Single
        Dim sngX_Spur2 As Single
        Dim sngY_Spur2 As Single
        Dim sngZ_Spur2 As Single
        ' Holds the negated centre-line angle, used as degrees: it is converted with π/180 before
        ' Sin/Cos and passed unconverted to RotatePointSNG.
        Dim dblLineOfActionLineAngle As Single = 0
        Dim dblX5 As Double
        Dim dblY5 As Double
        Dim dblX_Point As Double = 0
        Dim dblY_Point As Double = 0
        Dim sngSideA As Single
        Dim sngAngleA As Single
        Dim sngSideB As Single
        Dim sngAngleB As Single
        Dim sngAngleC As Single
        Dim sngSideC As Single
        Dim sngMajorRadius As Single = 0
        Dim sngLimitRadius As Single
        Dim dblL1 As Double
        Dim dblL2 As Double
        Dim dblRadiusOpposite As Double
        Dim dblLPSTC_1 As Double
        Dim dblLPSTC_2 As Double
        Dim dblLPSTC_3 As Double
        Dim dblLPSTC_4 As Double
        Dim dblLPSTC_5 As Double
        Dim dblLPSTC_6 As Double
        Dim dblLPSTC_7 As Double
        Dim dblXC As Double = 0
        Dim dblYC As Double = 0

        ' The cycloidal test reads the global DefaultGTX gear, not the parts passed in, so while
        ' that gear is cycloidal no pair gets a line of action.
        If DefaultGTX.objSpurGear2.Gear_Standard = Spur.Standards.Cycloidal Then Exit Sub

        If Default1.objOptions.Show_Line_of_Action = False Then Exit Sub
        If Default1.objOptions.Image_Quality = Options.Smoothing.HighSpeed Then Exit Sub

        ' The mating gear is the parent assembly position; a position without a parent, or where
        ' either component is not a Spur, draws nothing.
        objAP2 = myAP1.objParentAssyPosition
        objPart1 = myAP1.objComponent

        If objAP2 Is Nothing Then
            Exit Sub
        Else
            objPart2 = objAP2.objComponent
        End If

        If objPart1 Is Nothing Then
            Exit Sub
        Else
            If TypeOf objPart1 Is Spur = False Then
                Exit Sub
            End If
        End If

        If objPart2 Is Nothing Then
            Exit Sub
        Else
            If TypeOf objPart2 Is Spur = False Then
                Exit Sub
            End If
        End If

        'Check if part is a Face Rack
        If objPart1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then Exit Sub
        If objPart2.External_Internal_Rack = Spur.ExternalInternalRack.Face Then Exit Sub

        ' These Inch values are the divisors for nearly every length below, so positions,
        ' diameters and tooth sizes end up in per-part scaled units.
        sngGearRadius1 = objPart1.Inch
        sngGearRadius2 = objPart2.Inch

        ' Pen widths are 1 or 2 divided by g.DpiX, so strokes get thinner in drawing units as
        ' resolution rises; PenBlack gets a dotted 1-1 dash pattern.
        PenBlack = New Pen(Color.Black, 1 / g.DpiX)
        Dim sngBlack() As Single = {1, 1, 1, 1}
        PenBlack.DashPattern = sngBlack
        PenBluelight = New Pen(Color.Blue, 2 / g.DpiX)
        PenRed = New Pen(Color.Red, 1 / g.DpiX)
        PenGreen = New Pen(Color.Green, 2 / g.DpiX)
        PenYellow = New Pen(Color.Yellow, 2 / g.DpiX)
        PenGrayDash = New Pen(Color.MediumVioletRed, 1 / g.DpiX)
        ' Dash-dot pattern for the operating circles drawn near the end of each path.
        Dim sngShortDash() As Single = {8, 4, 2, 4}
        PenGrayDash.DashPattern = sngShortDash

        Dim pc_Circle3dVertice As System.Drawing.PointF() = Nothing
        ' dblCutoff, one sixteenth of objPart2's circular pitch over its Inch, sizes the marker
        ' circles (a quarter of it) and the legs of the right-angle marks. Markers and marks
        ' appear only when dblCutoff × Scale exceeds dblCircleLimit (0.05); e.g. circular pitch
        ' 0.4 and Inch 1 give 0.025, so Scale must exceed 2.
        Dim dblCutoff As Double = objPart2.dblCirclePitch / 16 / sngGearRadius2
        Dim dblCircleLimit As Single = 0.05

        ' Either part being internal selects the internal path; otherwise only objPart1 is tested
        ' for a rack, so a rack in objPart2 falls through to the two-external-gears path.
        If objPart2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or objPart1.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            blnInternal = True
        ElseIf objPart1.External_Internal_Rack = Spur.ExternalInternalRack.Rack = True Then
            blnExternalRack = True
        End If

        If blnInternal Then
            ' intFirstTimeFlip is set only here and always to 1, so later products with it leave
            ' values unchanged.
            intFirstTimeFlip = 1
            ' The working pressure angle is turned from degrees to radians and multiplied by
            ' intLineOfActionDirection, whose sign flips the Y offsets below to the other side of
            ' the centre line.
            dblPressureAngle = myAP1.dblWorkingPressureAngle(myAP1, objAP2) * (Math.PI / 180) * myAP1.intLineOfActionDirection
            ' The internal part becomes pcSpurP/objAPP and the external one pcSpurG/objAPG, and
            ' sngGearRadius2 ends up as the internal part's Inch whichever argument it came from.
            If objPart1.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                pcSpurP = CType(objPart1, Spur)
                pcSpurG = CType(objPart2, Spur)
                sngGearRadius2 = objPart1.Inch
                sngGearRadius1 = objPart2.Inch
                objAPP = myAP1
                objAPG = objAP2
            Else
                pcSpurP = CType(objPart2, Spur)
                pcSpurG = CType(objPart1, Spur)
                sngGearRadius1 = objPart1.Inch
                sngGearRadius2 = objPart2.Inch
                objAPP = objAP2
                objAPG = myAP1
            End If

            ' Y is negated for both centres, as on every path, before any angle is measured.
            sngX1 = CSng(objAPP.dblX)
            sngY1 = CSng(-objAPP.dblY)
            sngZ1 = CSng(objAPP.dblZ)

            sngX2 = CSng(objAPG.dblX)
            sngY2 = CSng(-objAPG.dblY)
            sngZ2 = CSng(objAPG.dblZ)

            ' sngLineAngle is the direction from the internal part's centre to the external
            ' part's; its negation later rotates the points off the x axis.
            sngLineAngle = CSng(Formulas.CalculateLineAngle(sngX1, sngY1, sngX2, sngY2))
            dblLineAngle = -sngLineAngle

            'Angle of tangent line to Gear 30-9-2014
            sngYa = CSng(Math.Sin(dblPressureAngle) * pcSpurG.dblBaseDiameter / 2 / pcSpurG.Inch)
            sngXa = CSng(Math.Cos(dblPressureAngle) * pcSpurG.dblBaseDiameter / 2 / pcSpurG.Inch)

            ' sngTip is the tangent length from the base circle to the circle of
            ' dblMajorDiameterForLineOfAction, √(ra² − rb²) over Inch; e.g. rb 0.94 and ra 1.1
            ' give about 0.571.
            sngTip = CSng(Math.Sqrt(-(pcSpurG.dblBaseDiameter / 2) ^ 2 + (pcSpurG.dblMajorDiameterForLineOfAction / 2) ^ 2) / pcSpurG.Inch)
            ' Stepping that length along (sin PA, −cos PA), the tangent direction at the base
            ' point, gives where the line of action meets that circle.
            sngYaTip = CSng(sngYa - (Math.Cos(dblPressureAngle) * sngTip))
            sngXaTip = CSng(sngXa + (Math.Sin(dblPressureAngle) * sngTip))

            'Find intersect of perpendicular to center of pinion
            dblLength = Math.Sqrt(sngX2 ^ 2 + sngY2 ^ 2) / pcSpurG.Inch
            ' When the external centre sits at the origin, the internal centre's distance is used
            ' instead; the other centre is then taken to lie dblLength along the negative x axis,
            ' as the (sngXaTip + dblLength) terms show.
            If dblLength = 0 Then
                dblLength = Math.Sqrt(sngX1 ^ 2 + sngY1 ^ 2) / pcSpurG.Inch
            End If
            ' dblB1 and dblAngleRP0 are the distance and bearing from that point to the tip point;
            ' Atan rather than Atan2 keeps the bearing within ±90°.
            dblB1 = Math.Sqrt((sngXaTip + dblLength) ^ 2 + (sngYaTip) ^ 2)
            dblAngleRP0 = Math.Atan(-sngYaTip / (sngXaTip + dblLength))

            dblAngleRP = Math.PI / 2 - dblPressureAngle - dblAngleRP0
            dblR1 = pcSpurP.dblMinorDiameter / 2 / pcSpurP.Inch

            ' The triangle is formed from dblAngleRP, the internal part's minor radius dblR1 and
            ' dblB1; its result is used only as a length, through Abs, measured back from the tip
            ' point.
            dblC = Formulas.ObliqueTriangleSolvec(dblAngleRP, dblR1, dblB1)

            ' The far end of the active segment lies |dblC| from the tip point along (−sin PA, cos
            ' PA), the reverse of the direction used to reach the tip.
            dblDeltaY = Math.Abs(dblC) * Math.Cos(dblPressureAngle)
            dblDeltaX = Math.Abs(dblC) * -Math.Sin(dblPressureAngle)
            dblDeltaX = sngXaTip + dblDeltaX
            dblDeltaY = sngYaTip + dblDeltaY

            'Rotate if set in Layout Drawing
            sng_x_temp = CSng(dblDeltaX)
            sng_y_temp = CSng(dblDeltaY)

            ' The rotation is about the origin while the point is still relative to the external
            ' centre, and only then is the point shifted by that centre; shifting first would
            ' swing it around the drawing origin instead.
            RotatePointSNG(sng_x_temp, sng_y_temp, 0, 0, dblLineAngle)

            dblDeltaY = sng_y_temp
            dblDeltaX = sng_x_temp

            dblDeltaX = sngX2 / pcSpurG.Inch + dblDeltaX
            dblDeltaY = sngY2 / pcSpurG.Inch + dblDeltaY

            'Rotate points if defined 9-4-2014
            RotatePointSNG(sngXa, sngYa, (0), (0), dblLineAngle)
            RotatePointSNG(sngXaTip, sngYaTip, (0), (0), dblLineAngle)

            sngXa = sngX2 / pcSpurG.Inch + sngXa
            sngYa = sngY2 / pcSpurG.Inch + sngYa
            sngXaTip = sngX2 / pcSpurG.Inch + sngXaTip
            sngYaTip = sngY2 / pcSpurG.Inch + sngYaTip

            'Draw tangent
            DrawLine3d(g, PenBlack, sngXa, sngYa, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, 0, Scale, 1)
            ' Red marks the active contact length from the far end to the tip point; the black
            ' lines give the radius to the base point and the rest of the tangent.
            DrawLine3d(g, PenRed, dblDeltaX, dblDeltaY, 0, sngXaTip, sngYaTip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, 0, Scale, 1)
            DrawLine3d(g, PenBlack, dblDeltaX, dblDeltaY, 0, sngXa, sngYa, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, 0, Scale, 1)

            If dblCutoff * Scale > dblCircleLimit Then
                ' Above 0.3, dblCutoff becomes 0.0019 × 150 / Scale, which makes dblCutoff × Scale
                ' exactly 0.285 at any scale, so marker size stops growing with zoom.
                If dblCutoff * Scale > 0.3 Then dblCutoff = 0.0019 * (150 / Scale)
                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), dblDeltaX, dblDeltaY, (0), (0), 0, sngX2, sngY2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), sngXaTip, sngYaTip, (0), (0), 0, sngX2, sngY2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                'draw tooth of gear in contact 25-3-2014
                dblTempPressureAngle = DefaultGTX.objSpurGear2.dblPressureAngle * (Math.PI / 180)
                ' Atan(Tan(x)/1) returns x for angles within ±90°, so dblTempAngle2 equals the
                ' nominal pressure angle of DefaultGTX.objSpurGear2.
                dblTempAngle2 = Math.Atan(Math.Tan(dblTempPressureAngle) / (1))
                dblTempRadius = DefaultGTX.objSpurGear1.dblPitchDiameter / 2
                dblAngle = dblTempRadius * Math.Cos(dblTempAngle2)
                intT = DefaultGTX.objSpurGear1.intNumberOfTeeth
                ' dblTempLength is the base pitch of DefaultGTX.objSpurGear1, the base
                ' circumference over the tooth count; e.g. pitch diameter 2, 20° and 20 teeth give
                ' 2π × 0.9397 / 20 ≈ 0.295.
                dblTempLength = (2 * Math.PI * dblAngle) / intT
                ' The green points, one base pitch in from each end of the active segment, are
                ' drawn only when the global mate angle is zero. Their spacing comes from the
                ' DefaultGTX gears, not from the parts passed in.
                If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                    dblTempX1 = dblTempLength * Math.Sin(dblPressureAngle) / sngGearRadius2
                    dblTempY1 = dblTempLength * Math.Cos(dblPressureAngle) / sngGearRadius2
                    DrawCircle3dRev2(g, PenGreen, (dblCutoff / 4), (dblTempX1 + sngXaTip), (-dblTempY1 + sngYaTip), (0), (0), 0, sngX2, sngY2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                    DrawCircle3dRev2(g, PenGreen, (dblCutoff / 4), (-dblTempX1 + dblDeltaX), (dblTempY1 + dblDeltaY), (0), (0), 0, sngX2, sngY2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                End If
            End If
            ' PenBlack gets the same dotted 1-1 pattern again before the right-angle marks.
            PenBlack.DashPattern = New Single() {1, 1, 1, 1}
            If dblCutoff * Scale > dblCircleLimit Then
                ' The mark starts dblCutoff inside the base point along the radius, steps
                ' dblCutoff perpendicular to it, then dblCutoff back outward to the tangent line.
                ' The two equal legs form the square right-angle symbol beside the tangent point.
                TipX1 = sngX2 / sngGearRadius2 - Math.Cos(dblPressureAngle) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2 - dblCutoff)
                TipY1 = sngY2 / sngGearRadius2 - Math.Sin(dblPressureAngle) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2 - dblCutoff)
                sngXaTip = CSng(TipX1 - Math.Sin(dblPressureAngle) * dblCutoff)
                sngYaTip = CSng(TipY1 + Math.Cos(dblPressureAngle) * dblCutoff)
                dblDeltaX = sngXaTip - Math.Cos(dblPressureAngle) * dblCutoff
                dblDeltaY = sngYaTip - Math.Sin(dblPressureAngle) * dblCutoff
                DrawLine3dRev1(g, PenBlack, TipX1, TipY1, sngZ1 / sngGearRadius1, sngXaTip, sngYaTip, sngZ1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
                DrawLine3dRev1(g, PenBlack, sngXaTip, sngYaTip, sngZ1 / sngGearRadius1, dblDeltaX, dblDeltaY, sngZ1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
            End If
            ' Fig30 redraws the construction from unrotated values, rotated the other way
            ' (−dblLineAngle) and with Y subtracted from the centre instead of added, which
            ' mirrors it across the horizontal through the external centre.
            If Fig30 = True Then
                sngYa = CSng(Math.Sin(dblPressureAngle) * pcSpurG.dblBaseDiameter / 2 / pcSpurG.Inch)
                sngXa = CSng(Math.Cos(dblPressureAngle) * pcSpurG.dblBaseDiameter / 2 / pcSpurG.Inch)

                sngYaTip = CSng(sngYa - (Math.Cos(dblPressureAngle) * sngTip))
                sngXaTip = CSng(sngXa + (Math.Sin(dblPressureAngle) * sngTip))

                ' The |dblC| from the main drawing is reused, so the mirrored far end keeps the
                ' same distance from its tip point.
                TipY2 = Math.Abs(dblC) * Math.Cos(dblPressureAngle)
                TipX2 = Math.Abs(dblC) * -Math.Sin(dblPressureAngle)

                TipX2 = sngXaTip + TipX2
                TipY2 = sngYaTip + TipY2

                sngTempAngle = CSng(TipX2)
                sngTempVariable = CSng(TipY2)
                RotatePointSNG(sngTempAngle, sngTempVariable, (0), (0), -dblLineAngle)

                TipY2 = sngTempVariable
                TipX2 = sngTempAngle

                TipX2 = sngX2 / pcSpurG.Inch + TipX2
                TipY2 = sngY2 / pcSpurG.Inch - TipY2

                DrawCirclePoint3d(g, PenBluelight, TipX2, TipY2 * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, Scale)

                RotatePointSNG(sngXa, sngYa, (0), (0), -dblLineAngle)
                RotatePointSNG(sngXaTip, sngYaTip, (0), (0), -dblLineAngle)

                sngXa = CSng(sngX2 / pcSpurG.Inch + sngXa)
                sngYa = sngY2 / pcSpurG.Inch - sngYa
                sngXaTip = CSng(sngX2 / pcSpurG.Inch + sngXaTip)
                sngYaTip = sngY2 / pcSpurG.Inch - sngYaTip

                DrawLine3d(g, PenBlack, sngXa, sngYa * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, 0, Scale, 1)
                DrawCirclePoint3d(g, PenBluelight, sngXa, sngYa * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, Scale)
                DrawLine3d(g, PenRed, TipX2, TipY2 * intFirstTimeFlip, 0, sngXaTip, sngYaTip * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, 0, Scale, 1)
                DrawLine3d(g, PenBlack, TipX2, TipY2 * intFirstTimeFlip, 0, sngXa, sngYa * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, 0, Scale, 1)
                DrawCirclePoint3d(g, PenBluelight, sngXaTip, sngYaTip * intFirstTimeFlip, 0, sngX2 / pcSpurG.Inch * intFirstTimeFlip, sngY2 / pcSpurG.Inch, sngZ2 / pcSpurG.Inch, 0, sngEW, sngNS, Scale)

            End If

            ' dblCircleEcc is read through DefaultGTX.objAPSpurGear2, with False for the first
            ' gear and True for the second. The dashed circle appears only when this value differs
            ' from that gear's pitch diameter after rounding to three decimals; e.g. 2.0004 and
            ' 2.0001 both give 2.000, so no circle is drawn.
            dblCircleEcc = DefaultGTX.objAPSpurGear2(False)
            If Not Math.Round(dblCircleEcc, 3) = Math.Round(DefaultGTX.objSpurGear1.dblPitchDiameter, 3) Then
                DrawCircle3dRev2(g, PenGrayDash, dblCircleEcc / DefaultGTX.objSpurGear1.Inch, 0, 0, 0, 0, 0, 0, 0, 0, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
            End If
            If dblCutoff * Scale > dblCircleLimit Then
                ' The blue marker sits on the negative x axis at half that value over Inch, and
                ' does not depend on the comparison above.
                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), -dblCircleEcc / 2 / DefaultGTX.objSpurGear1.Inch, 0, 0, 0, 0, 0, 0, 0, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
            End If

            ' The second gear's circle is placed at objAPSpurGear2's position, with Y negated like
            ' the centres, and turned by its shaft angle.
            dblCircleEcc = DefaultGTX.objAPSpurGear2(True)
            If Not Math.Round(dblCircleEcc, 3) = Math.Round(DefaultGTX.objSpurGear2.dblPitchDiameter, 3) Then
                DrawCircle3dRev2(g, PenGrayDash, dblCircleEcc / DefaultGTX.objSpurGear2.Inch, 0, 0, 0, 0, CSng(DefaultGTX.objAPSpurGear2.dblSpurShaftAngle), DefaultGTX.objAPSpurGear2.dblX / DefaultGTX.objSpurGear2.Inch, -DefaultGTX.objAPSpurGear2.dblY / DefaultGTX.objSpurGear2.Inch, DefaultGTX.objAPSpurGear2.dblZ / DefaultGTX.objSpurGear2.Inch, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
            End If

        ElseIf blnExternalRack Then
            ' On the rack path the centres stay unscaled and are divided by each part's Inch only
            ' where they are passed to the drawing helpers.
            dblPart1CenterX = CSng(myAP1.dblX)
            dblPart1CenterY = CSng(-myAP1.dblY)
            dblPart1CenterZ = CSng(myAP1.dblZ)
            dblPart2CenterX = CSng(objAP2.dblX)
            dblPart2CenterY = CSng(-objAP2.dblY)
            dblPart2CenterZ = CSng(objAP2.dblZ)

            ' This applies the law of sines, with dblSide_a the form radius and dblSide_b the pitch radius
            ' of objPart2, and Angle1 equal to 90° minus the pressure angle. sin(Angle1) × dblSide_b /
            ' dblSide_a must stay within 1 for ArcSin. dblSide_c is the side opposite the remaining
            ' angle.
            dblAngle1 = (90 - objPart2.dblPressureAngle) * (Math.PI / 180)
            dblSide_a = objPart2.dblFormDiameter / 2 / sngGearRadius2
            dblSide_b = objPart2.dblPitchDiameter / 2 / sngGearRadius2
            dblAngle2 = Math.Sin(dblAngle1) / dblSide_a * dblSide_b
            dblAngle2 = Formulas.ArcSin(dblAngle2)
            dblCAngle = Math.PI - (dblAngle1 + dblAngle2)
            dblSide_c = dblSide_a / Math.Sin(dblAngle1) * Math.Sin(dblCAngle)

            ' dblPA1 uses objPart1's pressure angle, while the start-point maths below uses
            ' objPart2's; the two give the same direction only when both parts share that angle.
            dblPA1 = objPart1.dblPressureAngle * (Math.PI / 180)
            sngYa = dblPart2CenterY + Math.Sin(dblPA1) * objPart2.dblBaseDiameter / 2 / sngGearRadius2
            sngXa = dblPart2CenterX + Math.Cos(dblPA1) * objPart2.dblBaseDiameter / 2 / sngGearRadius2
            sngXaTip = dblPart2CenterX + objPart2.dblMajorDiameterForLineOfAction / 2 / sngGearRadius1 / sngGearRadius1
            sngYaTip = dblPart2CenterY - objPart1.dblDedendum / Math.Tan(dblPA1) / sngGearRadius1

            ' Both points turn about objPart2's centre by myAP1.sngMateAngle, so a turned rack
            ' keeps the construction attached to the gear.
            RotatePointSNG(sngXaTip, sngYaTip, dblPart2CenterX, dblPart2CenterY, myAP1.sngMateAngle)
            RotatePointSNG(sngXa, sngYa, dblPart2CenterX, dblPart2CenterY, myAP1.sngMateAngle)

            DrawLine3d(g, PenBlack, dblPart2CenterX / sngGearRadius2, dblPart2CenterY / sngGearRadius2, 0, dblPart2CenterX / sngGearRadius2 + sngXa, dblPart2CenterY / sngGearRadius2 + sngYa, 0, dblPart1CenterX / sngGearRadius1, dblPart1CenterY / sngGearRadius1, dblPart1CenterZ / sngGearRadius1, 0, sngEW, sngNS, 0, Scale, 1)

            ' The start point defaults to the rack addendum line: pitch radius minus the rack
            ' addendum in x, and addendum / tan(PA) in y.
            sngXa = objPart2.dblPitchDiameter / 2 / sngGearRadius2 - objPart1.dblAddendum / sngGearRadius1
            sngXa = objPart2.dblPitchDiameter / 2 / sngGearRadius2 - objPart1.dblAddendum / sngGearRadius1
            sngYa = objPart1.dblAddendum / sngGearRadius1 / Math.Tan(objPart2.dblPressureAngle * (Math.PI / 180))

            ' An alternative start lies dblSide_c from the pitch point along the line, from the
            ' form-diameter triangle above; dblXG, dblYG is the base tangent point.
            dblXP = objPart2.dblPitchDiameter / 2 / sngGearRadius2 - Math.Sin(objPart2.dblPressureAngle * (Math.PI / 180)) * dblSide_c
            dblYP = Math.Cos(objPart2.dblPressureAngle * (Math.PI / 180)) * dblSide_c
            dblXG = Math.Cos(objPart2.dblPressureAngle * (Math.PI / 180)) * objPart2.dblBaseDiameter / 2 / sngGearRadius2
            dblYG = Math.Sin(objPart2.dblPressureAngle * (Math.PI / 180)) * objPart2.dblBaseDiameter / 2 / sngGearRadius2
            ' When the base point lies beyond that alternative in x, the alternative is reflected
            ' through the base point; e.g. XG 0.94 and XP 0.90 give XP 0.98, and YP is mirrored
            ' the same way.
            If dblXG > dblXP Then
                dblXP += 2 * (dblXG - dblXP)
                dblYP -= 2 * (dblYP - dblYG)
            End If
            ' Whichever candidate lies further out in x becomes the start point.
            If dblXP > sngXa Then
                sngXa = CSng(dblXP)
                sngYa = CSng(dblYP)
            End If

            ' This is the same marker gate and 0.285 clamp as on the internal path; the red
            ' segment, its stored length and its markers exist only inside it.
            If dblCutoff * Scale > dblCircleLimit Then
                If dblCutoff * Scale > 0.3 Then dblCutoff = 0.0019 * (150 / Scale)
                ' The second triangle uses 90° + PA and the major radius, so dblSide_c now reaches
                ' from the pitch point to where the line meets that circle. The tip point is
                ' placed in the opposite y sense from the start candidate.
                dblAngle1 = (objPart2.dblPressureAngle + 90) * (Math.PI / 180)
                dblSide_a = objPart2.dblMajorDiameterForLineOfAction / 2 / sngGearRadius2
                dblSide_b = objPart2.dblPitchDiameter / 2 / sngGearRadius2
                dblAngle2 = Math.Sin(dblAngle1) / dblSide_a * dblSide_b
                dblAngle2 = Formulas.ArcSin(dblAngle2)
                dblCAngle = Math.PI - (dblAngle1 + dblAngle2)
                dblSide_c = dblSide_a / Math.Sin(dblAngle1) * Math.Sin(dblCAngle)

                sngYaTip = CSng(-(Math.Cos(objPart2.dblPressureAngle * (Math.PI / 180)) * dblSide_c))
                sngXaTip = Math.Sin(objPart2.dblPressureAngle * (Math.PI / 180)) * dblSide_c + objPart2.dblPitchDiameter / 2 / sngGearRadius2

                RotatePointSNG(sngXaTip, sngYaTip, 0, 0, myAP1.sngMateAngle)
                RotatePointSNG(sngXa, sngYa, 0, 0, myAP1.sngMateAngle)

                DrawLine3d(g, PenRed, dblPart2CenterX / sngGearRadius2 + sngXa, dblPart2CenterY / sngGearRadius2 + sngYa, 0, dblPart2CenterX / sngGearRadius2 + sngXaTip, dblPart2CenterY / sngGearRadius2 + sngYaTip, 0, dblPart1CenterX / sngGearRadius1, dblPart1CenterY / sngGearRadius1, dblPart1CenterZ / sngGearRadius1, 0, sngEW, sngNS, 0, Scale, 1)
                ' The length is measured after both points have turned by the same mate angle,
                ' which rotation leaves unchanged, so it equals the unrotated distance.
                DefaultGTX.dblRackLineOfActionLength = Math.Sqrt((sngXa - sngXaTip) ^ 2 + (sngYa - sngYaTip) ^ 2)

                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), sngXa, sngYa, (0), (0), 0, dblPart2CenterX, dblPart2CenterY, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), sngXaTip, sngYaTip, (0), (0), 0, dblPart2CenterX, dblPart2CenterY, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)

                ' sngXaTip and sngYaTip are reused for the base point around objPart2's centre, so
                ' the black line runs from the start point to the base tangent.
                sngYaTip = dblPart2CenterY + Math.Sin(dblPA1) * objPart2.dblBaseDiameter / 2 / sngGearRadius2
                sngXaTip = dblPart2CenterX + Math.Cos(dblPA1) * objPart2.dblBaseDiameter / 2 / sngGearRadius2

                DrawLine3d(g, PenBlack, dblPart2CenterX / sngGearRadius2 + sngXa, dblPart2CenterY / sngGearRadius2 + sngYa, 0, dblPart2CenterX / sngGearRadius2 + sngXaTip, dblPart2CenterY / sngGearRadius2 + sngYaTip, 0, dblPart1CenterX / sngGearRadius1, dblPart1CenterY / sngGearRadius1, dblPart1CenterZ / sngGearRadius1, 0, sngEW, sngNS, 0, Scale, 1)

                ' This repeats the outer test; after the clamp the product is 0.285, still above
                ' 0.05, so the test always passes here.
                If dblCutoff * Scale > dblCircleLimit Then
                    ' Using PA + 180° places this right-angle mark on the opposite side of the
                    ' centre from the internal path's mark at the same pressure angle.
                    dblAngleR180 = objPart2.dblPressureAngle * (Math.PI / 180) + Math.PI
                    dblX3 = dblPart2CenterX / sngGearRadius2 - Math.Cos(dblAngleR180) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2 - dblCutoff)
                    dblY3 = dblPart2CenterY / sngGearRadius2 - Math.Sin(dblAngleR180) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2 - dblCutoff)
                    sngXaTip = CSng(dblX3 - Math.Sin(dblAngleR180) * dblCutoff)
                    sngYaTip = CSng(dblY3 + Math.Cos(dblAngleR180) * dblCutoff)
                    dblX4 = sngXaTip - Math.Cos(dblAngleR180) * dblCutoff
                    dblY4 = sngYaTip - Math.Sin(dblAngleR180) * dblCutoff
                    DrawLine3dRev1(g, PenBlack, dblX3, dblY3, dblPart1CenterZ / sngGearRadius1, sngXaTip, sngYaTip, dblPart1CenterZ / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
                    DrawLine3dRev1(g, PenBlack, sngXaTip, sngYaTip, dblPart1CenterZ / sngGearRadius1, dblX4, dblY4, dblPart1CenterZ / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
                End If
            End If

        Else
            sngX_Spur1 = CSng(myAP1.dblX)
            sngY_Spur1 = CSng(-myAP1.dblY)
            sngZ_Spur1 = CSng(myAP1.dblZ)
            sngX_Spur2 = CSng(objAP2.dblX)
            sngY_Spur2 = CSng(-objAP2.dblY)
            sngZ_Spur2 = CSng(objAP2.dblZ)

            ' The operating pressure angle is the arccos of the mean scaled base radius over the
            ' scaled centre distance (dblCenterDistanceSpur + dblCenterDistanceExtension). With
            ' both Inch values 1, base diameters 1.879 and 3.759 at centre distance 3 give 0.9397,
            ' about 20°; an argument above 1 lies outside arccos's domain.
            dblPA1 = Formulas.ArcCos((objPart2.dblBaseDiameter / sngGearRadius2 + objPart1.dblBaseDiameter / sngGearRadius1) / 2 / ((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) / sngGearRadius1))
            dblPA1 *= myAP1.intLineOfActionDirection
            ' The centre-line angle is negated and treated as degrees: it is converted by π/180
            ' before Sin/Cos and passed unconverted to RotatePointSNG.
            dblLineOfActionLineAngle = CSng(-Formulas.CalculateLineAngle(sngX_Spur1, sngY_Spur1, sngX_Spur2, sngY_Spur2))

            ' Both tangent points use the direction PA minus the line angle. objPart2's lies at
            ' its centre minus its base radius along that direction and objPart1's at its centre
            ' plus its base radius, so they sit on opposite sides as the crossing tangent between
            ' two external base circles needs.
            sngXa = sngX_Spur2 / sngGearRadius2 - Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2)
            sngYa = sngY_Spur2 / sngGearRadius2 - Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2)
            sngXaTip = sngX_Spur1 / sngGearRadius1 + Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1)
            sngYaTip = sngY_Spur1 / sngGearRadius1 + Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1)

            'Draw tangent
            DrawLine3dRev1(g, PenBlack, sngX_Spur1 / sngGearRadius1, sngY_Spur1 / sngGearRadius1, sngZ_Spur1 / sngGearRadius1, sngXaTip, sngYaTip, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
            DrawLine3dRev1(g, PenBlack, sngX_Spur2 / sngGearRadius2, sngY_Spur2 / sngGearRadius2, sngZ_Spur2 / sngGearRadius2, sngXa, sngYa, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
            DrawLine3dRev1(g, PenBlack, sngXaTip, sngYaTip, sngZ_Spur1 / sngGearRadius1, sngXa, sngYa, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)

            PenBlack.DashPattern = New Single() {1, 1, 1, 1}
            ' These are right-angle marks at both tangent points, built like the internal path's
            ' mark; the signs flip for objPart1 because its tangent point lies on the
            ' plus-direction side of its centre.
            If dblCutoff * Scale > dblCircleLimit Then
                dblX5 = sngX_Spur2 / sngGearRadius2 - Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2 - dblCutoff)
                dblY5 = sngY_Spur2 / sngGearRadius2 - Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2 - dblCutoff)
                sngXaTip = CSng(dblX5 - Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff)
                sngYaTip = CSng(dblY5 + Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff)
                dblX_Point = sngXaTip - Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff
                dblY_Point = sngYaTip - Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff
                DrawLine3dRev1(g, PenBlack, dblX5, dblY5, sngZ_Spur1 / sngGearRadius1, sngXaTip, sngYaTip, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
                DrawLine3dRev1(g, PenBlack, sngXaTip, sngYaTip, sngZ_Spur1 / sngGearRadius1, dblX_Point, dblY_Point, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)

                dblX5 = sngX_Spur1 / sngGearRadius1 + Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1 - dblCutoff)
                dblY5 = sngY_Spur1 / sngGearRadius1 + Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1 - dblCutoff)
                sngXaTip = CSng(dblX5 + Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff)
                sngYaTip = CSng(dblY5 - Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff)
                dblX_Point = sngXaTip + Math.Cos(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff
                dblY_Point = sngYaTip + Math.Sin(dblPA1 - dblLineOfActionLineAngle * (Math.PI / 180)) * dblCutoff
                DrawLine3dRev1(g, PenBlack, dblX5, dblY5, sngZ_Spur1 / sngGearRadius1, sngXaTip, sngYaTip, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
                DrawLine3dRev1(g, PenBlack, sngXaTip, sngYaTip, sngZ_Spur1 / sngGearRadius1, dblX_Point, dblY_Point, sngZ_Spur1 / sngGearRadius1, 0, 0, 0, sngEW, sngNS, 0, Scale, 1)
            End If

            ' This is the second multiplication by intLineOfActionDirection; with −1 it undoes the
            ' first and leaves the arccos angle positive for the triangles below.
            dblPA1 *= myAP1.intLineOfActionDirection

            ' The law of sines is solved with objPart2's centre as origin and objPart1's at the
            ' centre distance on x. sngSideA is objPart1's major radius and sngSideB the distance
            ' from objPart1's centre to objPart2's tangent point. sngAngleA lies opposite
            ' sngSideA, sngAngleB takes the obtuse root π − ArcSin, and sngSideC is the length
            ' along the line from that tangent point to objPart1's major circle.
            sngAngleA = CSng(Math.Atan(Math.Sin(dblPA1) * objPart2.dblBaseDiameter / 2 / sngGearRadius2 / ((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) / sngGearRadius1 - Math.Cos(dblPA1) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2))))
            sngAngleA = CSng(Math.PI / 2 - sngAngleA - dblPA1)
            sngSideA = objPart1.dblMajorDiameterForLineOfAction / 2 / sngGearRadius1
            sngSideB = CSng(Math.Sqrt((Math.Sin(dblPA1) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2)) ^ 2 + ((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) / sngGearRadius1 - Math.Cos(dblPA1) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2)) ^ 2))
            sngAngleB = CSng(Math.PI - Formulas.ArcSin(Math.Sin(sngAngleA) / sngSideA * sngSideB))
            sngAngleC = CSng(Math.PI - (sngAngleA + sngAngleB))
            sngSideC = CSng(sngSideA / Math.Sin(sngAngleA) * Math.Sin(sngAngleC))

            ' The end point is objPart2's tangent point moved sngSideC along the line, relative to
            ' objPart2's centre; its Y part is multiplied by intLineOfActionDirection again.
            sngYa = sngY_Spur2 / sngGearRadius2 + (Math.Sin(dblPA1) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2) - Math.Cos(dblPA1) * sngSideC) * myAP1.intLineOfActionDirection
            sngXa = sngX_Spur2 / sngGearRadius2 + (Math.Cos(dblPA1) * (objPart2.dblBaseDiameter / 2 / sngGearRadius2) + Math.Sin(dblPA1) * sngSideC)

            sngAngleA = CSng(Math.Atan(Math.Sin(dblPA1) * objPart1.dblBaseDiameter / 2 / sngGearRadius1 / ((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) / sngGearRadius1 - Math.Cos(dblPA1) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1))))
            sngAngleA = CSng(Math.PI / 2 - sngAngleA - dblPA1)
            sngMajorRadius = objPart2.dblMajorDiameterForLineOfAction / 2 / sngGearRadius2

            ' dblL1 and dblL2 are perpendicular components built from objPart1's form and base
            ' diameters, PA and the centre distance; sngLimitRadius is their hypotenuse.
            dblL1 = objPart1.dblFormDiameter / 2 * Math.Tan(dblPA1 - Formulas.ArcCos(objPart1.dblBaseDiameter / objPart1.dblFormDiameter)) / sngGearRadius1
            dblL2 = (myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension - Math.Sqrt((objPart1.dblFormDiameter / 2) ^ 2 - dblL1 ^ 2)) / sngGearRadius1
            sngLimitRadius = CSng(Math.Sqrt(dblL1 ^ 2 + dblL2 ^ 2))

            ' sngSideA = √(L1² − L2²) from the two trochoid radii is zero when they are equal, and
            ' then the smaller of objPart2's major radius and the limit radius is used, e.g. 1.10
            ' and 1.05 give 1.05. A negative difference gives NaN, which is not 0, so the other
            ' branch runs.
            dblL2 = objPart1.dblInvoluteTrochoidRadius(0) / sngGearRadius1
            dblL1 = objPart1.dblInvoluteTrochoidRadius(1) / sngGearRadius1
            sngSideA = CSng(Math.Sqrt(dblL1 ^ 2 - dblL2 ^ 2))
            If sngSideA = 0 Then
                If sngMajorRadius < sngLimitRadius Then
                    sngSideA = sngMajorRadius
                Else
                    sngSideA = sngLimitRadius
                End If
            Else
                ' Otherwise the radius reached at that trochoid point from the opposite centre is
                ' compared with the limit radius, and the larger one is kept.
                dblRadiusOpposite = Math.Sqrt(((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) / sngGearRadius1 - sngSideA) ^ 2 + dblL2 ^ 2)
                If sngLimitRadius < dblRadiusOpposite Then
                    sngSideA = CSng(dblRadiusOpposite)
                Else
                    sngSideA = sngLimitRadius
                End If
            End If

            ' This distance to objPart1's tangent point is built as before, but it is divided by
            ' Inch only once, at the end.
            sngSideB = CSng(Math.Sqrt((Math.Sin(dblPA1) * (objPart1.dblBaseDiameter / 2)) ^ 2 + ((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) - Math.Cos(dblPA1) * (objPart1.dblBaseDiameter / 2)) ^ 2) / sngGearRadius1)
            sngAngleB = CSng(Math.PI - Formulas.ArcSin(Math.Sin(sngAngleA) / sngSideA * sngSideB))
            sngAngleC = CSng(Math.PI - (sngAngleA + sngAngleB))
            sngSideC = CSng(sngSideA / Math.Sin(sngAngleA) * Math.Sin(sngAngleC))

            ' The tip point is computed relative to objPart1's centre, shifted by the centre
            ' distance along x, and then has its Y negated.
            sngXaTip = Math.Sin(dblPA1 - Math.PI / 2) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1) - Math.Cos(dblPA1 - Math.PI / 2) * sngSideC
            sngYaTip = (Math.Cos(dblPA1 - Math.PI / 2) * (objPart1.dblBaseDiameter / 2 / sngGearRadius1) + Math.Sin(dblPA1 - Math.PI / 2) * sngSideC) * myAP1.intLineOfActionDirection
            sngXaTip = CSng((myAP1.dblCenterDistanceSpur + myAP1.dblCenterDistanceExtension) / sngGearRadius1 + sngXaTip)
            sngYaTip = -sngYaTip

            ' sngXaTip turns about the origin but sngXa about objPart2's scaled centre, both by
            ' the centre-line angle.
            RotatePointSNG(sngXaTip, sngYaTip, 0, 0, dblLineOfActionLineAngle)
            RotatePointSNG(sngXa, sngYa, sngX_Spur2 / sngGearRadius2, sngY_Spur2 / sngGearRadius2, dblLineOfActionLineAngle)

            ' Both ends are negated and offset by objPart2's centre when drawn, matching the
            ' −sngXa, −sngYa used for the marker circles below.
            DrawLine3dRev1(g, PenRed, -sngXa + sngX_Spur2 / sngGearRadius2, -sngYa + sngY_Spur2 / sngGearRadius2, 0, -sngXaTip + sngX_Spur2 / sngGearRadius2, -sngYaTip + sngY_Spur2 / sngGearRadius2, 0, 0, 0, sngZ_Spur1 / sngGearRadius1, sngEW, sngNS, 0, Scale, 1)

            If dblCutoff * Scale > dblCircleLimit Then
                If dblCutoff * Scale > 0.3 Then dblCutoff = 0.0019 * (150 / Scale)
                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), -sngXa, -sngYa, (0), (0), 0, sngX_Spur2, sngY_Spur2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), -sngXaTip, -sngYaTip, (0), (0), 0, sngX_Spur2, sngY_Spur2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)

                ' dblLPSTC supplies seven values; only the first, second and fourth are used, as
                ' distances along the line measured from the first.
                DefaultGTX.objAPSpurGear2.dblLPSTC(False, dblLPSTC_1, dblLPSTC_2, dblLPSTC_3, dblLPSTC_4, dblLPSTC_5, dblLPSTC_6, dblLPSTC_7)
                ' The green points lie along PA − 90° from the start end; with a non-zero mate
                ' angle the offset (x, y) is drawn as (y, −x), a quarter turn.
                If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                    dblXC = (dblLPSTC_2 - dblLPSTC_1) * Math.Cos(dblPA1 - Math.PI / 2) / sngGearRadius2
                    dblYC = (dblLPSTC_2 - dblLPSTC_1) * Math.Sin(dblPA1 - Math.PI / 2) / sngGearRadius2
                    DrawCircle3dRev2(g, PenGreen, (dblCutoff / 4), dblXC - sngXa, dblYC - sngYa, (0), (0), 0, sngX_Spur2, sngY_Spur2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                    dblXC = (dblLPSTC_4 - dblLPSTC_1) * Math.Cos(dblPA1 - Math.PI / 2) / sngGearRadius2
                    dblYC = (dblLPSTC_4 - dblLPSTC_1) * Math.Sin(dblPA1 - Math.PI / 2) / sngGearRadius2
                    DrawCircle3dRev2(g, PenGreen, (dblCutoff / 4), dblXC - sngXa, dblYC - sngYa, (0), (0), 0, sngX_Spur2, sngY_Spur2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                Else
                    dblXC = (dblLPSTC_2 - dblLPSTC_1) * Math.Cos(dblPA1 - Math.PI / 2) / sngGearRadius2
                    dblYC = (dblLPSTC_2 - dblLPSTC_1) * Math.Sin(dblPA1 - Math.PI / 2) / sngGearRadius2
                    DrawCircle3dRev2(g, PenGreen, (dblCutoff / 4), dblYC - sngXa, -dblXC - sngYa, (0), (0), 0, sngX_Spur2, sngY_Spur2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                    dblXC = (dblLPSTC_4 - dblLPSTC_1) * Math.Cos(dblPA1 - Math.PI / 2) / sngGearRadius2
                    dblYC = (dblLPSTC_4 - dblLPSTC_1) * Math.Sin(dblPA1 - Math.PI / 2) / sngGearRadius2
                    DrawCircle3dRev2(g, PenGreen, (dblCutoff / 4), dblYC - sngXa, -dblXC - sngYa, (0), (0), 0, sngX_Spur2, sngY_Spur2, (0), (0), sngEW, sngNS, 10, Scale, 0.25, pc_Circle3dVertice)
                End If
            End If

            ' The operating circles follow the internal path, but the first marker sits on the
            ' positive x axis, or on the negative y axis when the global mate angle is non-zero.
            dblCircleEcc = DefaultGTX.objAPSpurGear2(False)
            If Not Math.Round(dblCircleEcc, 3) = Math.Round(DefaultGTX.objSpurGear1.dblPitchDiameter, 3) Then
                DrawCircle3dRev2(g, PenGrayDash, dblCircleEcc / DefaultGTX.objSpurGear1.Inch, 0, 0, 0, 0, 0, 0, 0, 0, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
            End If
            If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                If dblCutoff * Scale > dblCircleLimit Then
                    DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), dblCircleEcc / 2 / DefaultGTX.objSpurGear1.Inch, 0, 0, 0, 0, 0, 0, 0, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
                End If
            Else
                If dblCutoff * Scale > dblCircleLimit Then
                    DrawCircle3dRev2(g, PenBluelight, (dblCutoff / 4), 0, -dblCircleEcc / 2 / DefaultGTX.objSpurGear1.Inch, 0, 0, 0, 0, 0, 0, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
                End If
            End If

            dblCircleEcc = DefaultGTX.objAPSpurGear2(True)
            If Not Math.Round(dblCircleEcc, 3) = Math.Round(DefaultGTX.objSpurGear2.dblPitchDiameter, 3) Then
                DrawCircle3dRev2(g, PenGrayDash, dblCircleEcc / DefaultGTX.objSpurGear2.Inch, 0, 0, 0, 0, CSng(DefaultGTX.objAPSpurGear2.dblSpurShaftAngle), DefaultGTX.objAPSpurGear2.dblX / DefaultGTX.objSpurGear2.Inch, -DefaultGTX.objAPSpurGear2.dblY / DefaultGTX.objSpurGear2.Inch, DefaultGTX.objAPSpurGear2.dblZ / DefaultGTX.objSpurGear2.Inch, 0, sngEW, sngNS, 60, Scale, 0.25, pc_Circle3dVertice)
            End If
        End If

        ' Every Exit Sub comes before the pens are created, so this is the only place they need
        ' disposing.
        PenBlack.Dispose()
        PenBluelight.Dispose()
        PenRed.Dispose()
        PenGreen.Dispose()
        PenYellow.Dispose()
        PenGrayDash.Dispose()

    End Sub


End Module

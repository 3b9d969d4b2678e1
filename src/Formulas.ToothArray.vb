' Builds the outline of one gear or spline tooth as a flat Double array of coordinate pairs, for
' display, DXF output or other geometry work. CreateToothArray reads the late-bound part object S
' and derives shrink-adjusted pitch, dedendum, fillet and pressure-angle values, then fills myDB
' in place. A rack gets a fixed ten-point outline and returns early, and a trochoid-only request
' gets just the fillet trochoid. Every other case joins involute points from GetInvoluteArray with
' a trochoid or computed fillet arc, then mirrors that half-profile, unless it exits early when
' too few involute rows are usable. Global options in Default1.objOptions choose diameters, tooth
' creation style and precision trims, so the same part can yield different outlines as those
' options change.
Imports System.Math

Partial Module Formulas
    ''' <summary>
    ''' S is typed Object, so every member read from it is resolved at run time. The type-specific
    ''' branches cover Spur, SplineInternal, SplineExternal and WormGearSet; any other object
    ''' reaches the shared code with a zero space width. myDB is rebuilt from a fresh ReDim before
    ''' any path writes to it. sngShrinkage is a fraction such as 0.01, applied as (1 + s) to sizes
    ''' and as (1 - s) to widths and the fillet.
    ''' </summary>
    Public Sub CreateToothArray(ByVal S As Object, ByRef myDB() As Double, ByVal blnPrecise As Boolean, ByVal sngShrinkage As Single, ByVal dblDrop As Double, ByVal myMaterialCondition As MaterialCondition, ByVal blnTrochoidOnly As Boolean, ByVal blnForDisplayOrDXF As Boolean)
        'Check out Dxf Notes #1 for an explanation of what this subroutine does.
        Dim intNumberOfTeeth As Integer, dblDiametralPitch As Double, dblAddendumDia As Double, dblDedendumDia As Double, dblToothThickness As Double, dblDedendom As Double
        Dim dblFilletRadius As Double 'will have to check to see if spline external (flat root).
        Dim dblPressureAngle As Double, dblBaseDiameter As Double, dblCirclePitch As Double
        Dim intI As Short, intJ As Integer, intJ2 As Integer, intI3 As Integer, intJ4 As Short, intJ5 As Short, intJ7 As Short
        Dim dblTempX As Double, dblTempY As Double
        Dim intNumberOfTrochoidPoints As Integer 'This variable defines the number of points in the trochoid function.
        Dim intPointHere As Integer, dblLastTrochoidPoint As Integer 'Trochoid Tooling Picks.
        Dim intInvolutePointCount As Integer, intNumberOfInvoluteArcPoints As Integer
        Dim dblAverageActualToothThickness As Double, blnInternalRack As Boolean
        Dim dblLineLength As Double
        Dim dblCircleIntersectPointX1 As Double, dblCircleIntersectPointY1 As Double 'These define an intersection point with a circle and a line for finding circle centers.
        Dim intTrochoidEnd As Integer
        Dim blnLoop As Boolean
        Dim blnShrunk As Boolean
        Dim blnPointStored As Boolean
        Dim blnBaseOutside As Boolean
        Dim intLastArcPoint As Short 'Index of last point in Array.
        Dim dblXNF As Double, dblPin1X As Double
        Dim intHubF As Integer
        Dim intManufacturingMethod As Integer
        Dim intI4Offset As Short, intInternalOffset As Short, intLastPoint As Short
        Dim dblXY As PointF
        Dim dblSweepAngle As Double
        Dim dblDiscard1 As Double, dblDiscard2 As Double, dblDiscard3 As Double, dblDiscard4 As Double, dblDiscard5 As Double, dblDiscard6 As Double

        'define variables for later
        dblAddendumDia = S.dblPitchDiameter * (1 + sngShrinkage)
        ' Like the line above, this scales by (1 + shrinkage). dblAddendumDia actually holds the
        ' scaled pitch diameter, and dblDedendumDia takes the part's addendum value. Later code
        ' uses dblAddendumDia / 2 as the pitch radius.
        dblDedendumDia = S.dblAddendum * (1 + sngShrinkage)
        dblDedendom = S.dblDedendum * (1 + sngShrinkage)
        ' The fillet radius is divided by the helical factor and shrunk by (1 - s), the opposite
        ' direction to the diameters; for example 0.05 / 1.0 * 0.99 = 0.0495.
        dblFilletRadius = S.dblFilletRadius / S.dblHelicalFactor * (1 - sngShrinkage) 'will have to check to see if spline external (flat root).

        'Input data for spline internal Type functions.
        If TypeOf S Is SplineInternal Then
            With DirectCast(S, SplineInternal)
                ' The option picks which major diameter sets the internal spline dedendum,
                ' measured outward from the pitch circle: major 1.08 to 1.10 with pitch 1.00 gives
                ' (1.09 - 1.00) / 2 = 0.045 in the average case. These values skip the (1 +
                ' shrinkage) factor that the external branch applies, and an unmatched option
                ' leaves the pitch-based dedendum from above.
                Select Case Default1.objOptions.Component_Creation_Major_Diameter_Int
                    Case Options.MMCmajorDia.Use_Average_Major_Diameter
                        dblDedendom = ((.dblMajorDiameterMax + .dblMajorDiameterMin) / 2 - .dblPitchDiameter) / 2
                    Case Options.MMCmajorDia.Use_Maximum_Major_Diameter
                        dblDedendom = (.dblMajorDiameterMax - .dblPitchDiameter) / 2
                    Case Options.MMCmajorDia.Use_Minimum_Major_Diameter
                        dblDedendom = (.dblMajorDiameterMin - .dblPitchDiameter) / 2
                End Select
            End With
        End If
        'Input data for spline external Type functions.
        If TypeOf S Is SplineExternal Then
            With DirectCast(S, SplineExternal)
                ' For external splines the dedendum is the pitch radius minus the chosen minor
                ' radius, and the leading minus keeps it positive: minor 0.90 and pitch 1.00 give
                ' -(0.90 - 1.00) / 2 = 0.05.
                Select Case Default1.objOptions.Component_Creation_Minor_Diameter_Ext
                    Case Options.MMCminorDia.Use_Average_Minor_Diameter
                        dblDedendom = -((.dblMinorDiameterMax + .dblMinorDiameterMin) / 2 - .dblPitchDiameter) / 2
                    Case Options.MMCminorDia.Use_Maximum_Minor_Diameter
                        dblDedendom = -(.dblMinorDiameterMax - .dblPitchDiameter) / 2
                    Case Options.MMCminorDia.Use_Minimum_Minor_Diameter
                        dblDedendom = -(.dblMinorDiameterMin - .dblPitchDiameter) / 2
                        'added 3-4-11
                        If .dblDiametralPitch >= 13 Then
                            Select Case Default1.objOptions.Component_Creation_External_Tooth_Thickness
                                Case Options.MMCext.Use_Average_Actual_Tooth_Thickness
                                    dblFilletRadius *= 0.6
                                Case Options.MMCext.Use_Maximum_Actual_Tooth_Thickness
                                    dblFilletRadius *= 0.5
                                Case Options.MMCext.Use_Minimum_Actual_Tooth_Thickness
                                    dblFilletRadius *= 0.7
                            End Select
                        End If
                End Select
                ' Applied after the Select, so every minor diameter choice gets the same (1 +
                ' shrinkage) factor. dblDedendumDia is then replaced by the scaled radial distance
                ' from pitch to maximum major diameter.
                dblDedendom = dblDedendom * (1 + sngShrinkage)
                dblDedendumDia = (.dblMajorDiameterMax - .dblPitchDiameter) / 2 * (1 + sngShrinkage)
            End With
        End If

        intNumberOfTeeth = S.intNumberOfTeeth
        dblDiametralPitch = S.dblDiametralPitch
        ' This holds a diameter, the scaled pitch diameter less twice the dedendum. Later code
        ' halves it to place a closing point on the mirror axis: pitch 1.00 and dedendum 0.05 give
        ' 0.90, so the point sits at radius 0.45.
        dblToothThickness = dblAddendumDia - (dblDedendom * 2)
        ' Two slots, one coordinate pair: the first stored point fills them without growing the
        ' array, and each append below relies on this by growing only after a point exists.
        ReDim myDB(1)
        ' Shrinkage is folded into the pressure angle through its cosine and converted back to
        ' degrees. 20 degrees with shrinkage 0.01 gives arccos(0.9397 * 1.01), about 18.4 degrees,
        ' while zero shrinkage leaves the angle unchanged. The base diameter then follows as the
        ' scaled pitch diameter times the cosine of that angle.
        dblPressureAngle = ArcCos(Cos(S.dblPressureAngle * (PI / 180)) * (1 + sngShrinkage)) / (PI / 180)
        dblBaseDiameter = dblAddendumDia * Cos(dblPressureAngle * (PI / 180))

        If TypeOf S Is Spur Then
            intManufacturingMethod = S.Manufacturing_Method.GetHashCode()
            If S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then blnInternalRack = True
        End If
        ' Internal spur gears and internal splines share the internal-rack path below, which walks
        ' the involute differently, adds a root arc and mirrors every point.
        If TypeOf S Is SplineInternal Then blnInternalRack = True

        If TypeOf S Is Spur Then
            Dim dblHobProtuberance As Double, dblRackRadius As Double
            ' The hob protuberance is doubled and divided by the pressure angle cosine before it
            ' is added into the rack space width below.
            dblHobProtuberance = S.dblHobProtuberance * 2 / Cos(S.dblpressureangle * (PI / 180))

#Region "Rack"
            'Enhancement #17
            If S.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                'Tooth shape should be:
                '
                '   ______
                '   \    /
                '    \  /
                '    /  \
                '___/    \___
                Dim dblPinX(3), dblPinY(3), dblLine(6), dblSpace(6) As Double
                ' Corner points of one rack space. Pins 0 and 1 sit at the addendum height and
                ' pins 2 and 3 at minus the dedendum, each shifted along the flank by tan(pressure
                ' angle) times its height. Half the space width is (circle pitch - tooth thickness
                ' + protuberance width) / 2, and pin 0 mirrors pin 1 as pin 3 mirrors pin 2.
                dblPinX(1) = (S.dblCirclePitch - S.dblToothThickness + dblHobProtuberance) / 2 + Tan(dblPressureAngle * (PI / 180)) * S.dblAddendum
                dblPinX(0) = -dblPinX(1)
                dblPinX(3) = -((S.dblCirclePitch - S.dblToothThickness + dblHobProtuberance) / 2) + Tan(dblPressureAngle * (PI / 180)) * S.dblDedendum
                dblPinX(2) = -dblPinX(3)
                dblPinY(0) = S.dblAddendum
                dblPinY(1) = S.dblAddendum
                dblPinY(2) = -S.dblDedendum
                dblPinY(3) = -S.dblDedendum
                'rack spur gear.
                'Now determine if there is a corner radius to calculate.
                dblRackRadius = (90 - dblPressureAngle) / 2 * (PI / 180)
                ' dblRackRadius, set above, is (90 - pressure angle) / 2 in radians, and its
                ' tangent times the fillet radius is the distance from the flank-root corner to
                ' where a fillet of that radius touches the root. In each corner, index 1 is the
                ' fillet center (root plus r), index 2 the flank tangent point along the flank
                ' normal, and index 3 the root tangent point.
                dblSpace(1) = dblPinX(2) - Tan(dblRackRadius) * dblFilletRadius
                dblSpace(2) = dblSpace(1) + Cos(dblPressureAngle * (PI / 180)) * dblFilletRadius
                dblSpace(3) = dblSpace(1)
                dblLine(1) = dblPinY(2) + dblFilletRadius
                dblLine(2) = dblLine(1) - Sin(dblPressureAngle * (PI / 180)) * dblFilletRadius
                dblLine(3) = dblPinY(2)
                dblSpace(4) = dblPinX(3) + Tan(dblRackRadius) * dblFilletRadius
                dblSpace(6) = dblSpace(4) - Cos(dblPressureAngle * (PI / 180)) * dblFilletRadius
                dblSpace(5) = dblSpace(4)
                dblLine(4) = dblPinY(3) + dblFilletRadius
                dblLine(6) = dblLine(4) - Sin(dblPressureAngle * (PI / 180)) * dblFilletRadius
                dblLine(5) = dblPinY(3)
                ' Twenty slots hold ten points, each written height first with both values
                ' negated. The order is addendum corner, dedendum corner, fillet center, flank
                ' tangent point and root tangent point, then the same five in reverse with the
                ' horizontal value's sign flipped, so the outline is symmetric about the space
                ' center.
                ReDim myDB(19)
                myDB(0) = -dblPinY(1)
                myDB(1) = -dblPinX(1)
                myDB(2) = -dblPinY(2)
                myDB(3) = -dblPinX(2)
                myDB(4) = -dblLine(1)
                myDB(5) = -dblSpace(1)
                myDB(6) = -dblLine(2)
                myDB(7) = -dblSpace(2)
                myDB(8) = -dblLine(3)
                myDB(9) = -dblSpace(3)
                myDB(10) = -dblLine(3)
                myDB(11) = dblSpace(3)
                myDB(12) = -dblLine(2)
                myDB(13) = dblSpace(2)
                myDB(14) = -dblLine(1)
                myDB(15) = dblSpace(1)
                myDB(16) = -dblPinY(2)
                myDB(17) = dblPinX(2)
                myDB(18) = -dblPinY(1)
                myDB(19) = dblPinX(1)
                ' Racks need none of the involute or trochoid work below.
                Exit Sub
            End If
            'end of enhancement #17
#End Region

            ' The space width at the pitch line is circle pitch less tooth thickness for the
            ' chosen material condition, narrowed by (1 - shrinkage) and widened by twice dblDrop.
            ' Circle pitch 0.3927, thickness 0.1963, no shrinkage and drop 0.002 give 0.1964 +
            ' 0.004 = 0.2004. A material condition not listed leaves it at zero.
            Select Case myMaterialCondition
                Case MaterialCondition.Maximum_Material_Condition
                    dblCirclePitch = ((S.dblCirclePitch - S.dblToothThickness) * (1 - sngShrinkage)) + dblDrop * 2
                Case MaterialCondition.Minimum_Material_Condition
                    dblCirclePitch = ((S.dblCirclePitch - S.dblToothThicknessMinimumTransverse) * (1 - sngShrinkage)) + dblDrop * 2
                Case MaterialCondition.Average_Material_Condition
                    dblCirclePitch = ((S.dblCirclePitch - (S.dblToothThickness + S.dblToothThicknessMinimumTransverse) / 2) * (1 - sngShrinkage)) + dblDrop * 2
            End Select

        ElseIf TypeOf S Is SplineExternal Then
            ' External splines scale only the circle pitch before subtracting the unscaled tooth
            ' thickness. Internal splines use the stored space width as is, and worm gears
            ' subtract the gear tooth thickness and then scale.
            dblCirclePitch = S.dblCirclePitch * (1 - sngShrinkage) - S.dblToothThickness
        ElseIf TypeOf S Is SplineInternal Then
            dblCirclePitch = S.dblSpaceWidth
        ElseIf TypeOf S Is WormGearSet Then
            With DirectCast(S, WormGearSet)
                dblCirclePitch = (.dblCirclePitch - .dblToothThicknessGear) * (1 - sngShrinkage)
            End With
        End If

        ' dblPoint2 receives involute data from GetInvoluteArray. dblInvolutePoints gets rotated X
        ' in column 1 and Y in column 2, filled from row 1. dblPoint3 receives the trochoid, read
        ' back from columns 3 and 4, and is replaced by a 911-row table when blnPrecise is set.
        Dim dblPoint3(305, 4), dblPoint2(155, 2), dblInvolutePoints(200, 5) As Double, dblStuff1(100), dblStuff2(100) As Double
        If Not blnForDisplayOrDXF Then intI4Offset = 9
        If blnInternalRack Then intInternalOffset = 9
        'Get array of involute points.  Call it dblPoint2.
        GetInvoluteArray(S, dblPoint2, intInvolutePointCount, 1, sngShrinkage, dblDrop, blnShrunk, myMaterialCondition)
        intJ2 = 1

        ' Each row becomes a point by rotating the vector (column 1, base radius) by the angle in
        ' column 2. Walking backwards stores the rows of dblPoint2 in reverse order, while
        ' dblPin1X and dblXNF carry the previously stored point.
        For intI = intInvolutePointCount - 1 To 0 Step -1 'Start trochoid plot at root.
            dblTempX = Cos(dblPoint2(intI, 2)) * dblPoint2(intI, 1) - Sin(dblPoint2(intI, 2)) * (dblBaseDiameter / 2)
            dblTempY = Sin(dblPoint2(intI, 2)) * dblPoint2(intI, 1) + Cos(dblPoint2(intI, 2)) * (dblBaseDiameter / 2)
            ' On the first row dblXNF is seeded one unit above that point's Y, so the first
            ' comparison is not made against the point itself.
            If intI = intInvolutePointCount - 1 Then
                dblXNF = dblTempY + 1
            End If
            ' Internal profiles keep every point whose Y is non-zero. External profiles drop a
            ' point closer than 0.0001 to the last one kept, so repeated rows do not give
            ' zero-length segments.
            If blnInternalRack Then
                If dblTempY <> 0 Then
                    dblInvolutePoints(intJ2, 1) = dblTempX
                    dblInvolutePoints(intJ2, 2) = dblTempY
                    intJ2 += 1
                    dblPin1X = dblTempX
                    dblXNF = dblTempY
                End If
            Else
                'added to take off overlapping points....
                If Length(dblPin1X, dblXNF, dblTempX, dblTempY) < 0.0001 Then
                    intNumberOfInvoluteArcPoints = intNumberOfInvoluteArcPoints + 1 - 1
                Else
                    ' A write past row 200 raises an index error that is swallowed here, and intJ2
                    ' still advances.
                    Try
                        dblInvolutePoints(intJ2, 1) = dblTempX
                        dblInvolutePoints(intJ2, 2) = dblTempY
                    Catch
                    End Try
                    intJ2 += 1
                    dblPin1X = dblTempX
                    dblXNF = dblTempY
                End If
            End If
        Next

        ' The loop leaves intJ2 one past the last filled row; after this it is the row count, rows
        ' 1 to intJ2, which FindIntersectingLines receives.
        intJ2 -= 1
        'Get center of fillet circle.
        GetFilletCenter(dblAddendumDia, dblCirclePitch, dblFilletRadius, dblDedendom, dblPressureAngle, dblTempX, dblTempY)
        'Call it dblPoint3
        If blnPrecise Then ReDim dblPoint3(910, 4)
        ' dblTempX and dblTempY no longer hold an involute point here: they went into
        ' GetFilletCenter above and go straight into GetTrochoid now, so whatever GetFilletCenter
        ' left in them is the fillet center the trochoid is built from.
        GetTrochoid(dblTempX, dblTempY, dblAddendumDia, dblFilletRadius, intNumberOfTrochoidPoints, intNumberOfTeeth, dblAddendumDia / 2, dblPoint3, blnPrecise)
        'intNumberOfTrochoidPoints = number of intersecting points.  1 at start point of both lines.
        If blnTrochoidOnly Then
            ' Trochoid-only output keeps rows where columns 3 and 4 are both non-zero, with column
            ' 4 in the first slot and negated column 3 in the second. Slots 0 and 1 are still zero
            ' from the fresh ReDim, so the first kept point fills them and each later one grows
            ' the array by two.
            For intI = 1 To intNumberOfTrochoidPoints - 1
                If dblPoint3(intI, 3) <> 0 And dblPoint3(intI, 4) <> 0 Then
                    If myDB(0) <> 0 And myDB(1) <> 0 Then
                        ReDim Preserve myDB(myDB.Length + 1)
                    End If
                    myDB(myDB.Length - 1) = -dblPoint3(intI, 3)
                    myDB(myDB.Length - 2) = dblPoint3(intI, 4)
                End If
            Next
        Else
            'added 4-12-11
            'Find intersecting point on circle and point.
            If blnInternalRack Then
                'added 3-31-11 major change to internal racks
                If dblAddendumDia - dblDedendumDia * 2 < dblBaseDiameter Then dblAverageActualToothThickness = dblBaseDiameter Else dblAverageActualToothThickness = dblAddendumDia - dblDedendumDia * 2
                ' The internal profile stops at the involute row nearest a diameter: the pitch
                ' diameter less twice dblDedendumDia, raised to the base diameter if it would fall
                ' inside it. Pitch 2.00, dblDedendumDia 0.05 and base 1.88 give 1.90.
                intNumberOfInvoluteArcPoints = GetNearestInvolutePoint(dblAverageActualToothThickness, dblInvolutePoints)
                intNumberOfInvoluteArcPoints += 0

            Else
                'find an intersecting point on circle and point.
                If TypeOf S Is Spur Then
                    With DirectCast(S, Spur)
                        ' For external teeth the starting cut diameter is the base diameter for
                        ' Legacy_Full_Involute spurs and the form diameter for Free_Form spurs.
                        ' Otherwise it is the GetTIF result scaled by (1 + shrinkage).
                        ' dblAverageActualToothThickness holds this diameter from here on.
                        If Default1.objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
                            dblAverageActualToothThickness = .dblBaseDiameter
                        Else
                            If .Gear_Standard = Spur.Standards.Free_Form Then
                                dblAverageActualToothThickness = .dblFormDiameter
                            Else
                                dblAverageActualToothThickness = GetTIF(dblPressureAngle, intNumberOfTeeth, dblDedendom, dblFilletRadius, dblDiametralPitch, S.Inch) * (1 + sngShrinkage)
                            End If
                        End If
                    End With
                ElseIf TypeOf S Is SplineExternal Then
                    dblAverageActualToothThickness = GetTIF(dblPressureAngle, intNumberOfTeeth, dblDedendom, dblFilletRadius, dblDiametralPitch, S.Inch) * (1 + sngShrinkage)
                Else
                    dblAverageActualToothThickness = GetTIF(dblPressureAngle, intNumberOfTeeth, dblDedendom, dblFilletRadius, dblDiametralPitch, S.Inch) * (1 + sngShrinkage)
                End If

                ' FindIntersectingLines compares the trochoid in dblPoint3 with the first intJ2
                ' involute rows and reports through blnLoop and the two intersect coordinates.
                FindIntersectingLines(dblCircleIntersectPointX1, dblCircleIntersectPointY1, dblPoint3, dblInvolutePoints, intPointHere, dblLastTrochoidPoint, blnLoop, intNumberOfTrochoidPoints, intJ2)
                ' With an intersection, twice its distance from the origin becomes the diameter: a
                ' point at (0.3, 0.4) gives 1.0. Otherwise spurs fall back to the base or form
                ' diameter by tooth creation option, and worm gears to the form diameter, except
                ' the two ASA B6.9 standards, which keep GetTIF. External splines keep GetTIF, and
                ' any other type uses the minor diameter plus twice the fillet radius.
                If blnLoop Then
                    'there are two lines intersecting, point after that first one will be larger, go with larger diameter circle!
                    dblAverageActualToothThickness = Sqrt((dblCircleIntersectPointX1 ^ 2) + (dblCircleIntersectPointY1 ^ 2)) * 2
                Else
                    'If not, find intersecting point using diameter and axis.
                    If TypeOf S Is Spur Then
                        If Default1.objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
                            dblAverageActualToothThickness = S.dblBaseDiameter
                        Else
                            dblAverageActualToothThickness = S.dblFormDiameter
                        End If
                    ElseIf TypeOf S Is WormGearSet Then
                        With DirectCast(S, WormGearSet)
                            If .Gear_Standard = WormGearSet.Standards.Coarse_Pitch_ASA_B6_9_1956 Or .Gear_Standard = WormGearSet.Standards.Fine_Pitch_ASA_B6_9_1956 Then
                                dblAverageActualToothThickness = dblAverageActualToothThickness
                            Else
                                dblAverageActualToothThickness = S.dblFormDiameter
                            End If
                        End With
                    ElseIf TypeOf S Is SplineExternal Then
                        'Do nothing!
                    Else
                        dblAverageActualToothThickness = S.dblminordiameter + (S.dblfilletradius * 2)

                    End If
                End If
                'added 4-12-11
                intNumberOfInvoluteArcPoints = GetNearestInvolutePoint(dblAverageActualToothThickness, dblInvolutePoints)
                ' intNumberOfInvoluteArcPoints is the row nearest the chosen diameter. That row's
                ' distance from the origin picks the trochoid row via GetNextSmallerTrochoid, and
                ' a positive GetLastTrochiodPoint result for the same point replaces it.
                dblLineLength = Sqrt(dblInvolutePoints(intNumberOfInvoluteArcPoints, 1) ^ 2 + dblInvolutePoints(intNumberOfInvoluteArcPoints, 2) ^ 2)
                intTrochoidEnd = GetNextSmallerTrochoid(dblLineLength, dblPoint3)
                intHubF = GetLastTrochiodPoint(dblPoint3, dblInvolutePoints(intNumberOfInvoluteArcPoints, 1), dblInvolutePoints(intNumberOfInvoluteArcPoints, 2))
                If intHubF > 0 Then
                    intTrochoidEnd = intHubF
                End If

                ' Flat-root external splines with six to nine teeth move the cut: the trochoid end
                ' index rises and the involute row count falls by fixed amounts that grow with the
                ' involute precision option. For example, eight teeth at Medium add 12 and remove
                ' 7. Other tooth counts, fillet-root fits and other part types are left as
                ' computed.
                If TypeOf S Is SplineExternal Then 'Need this to stop early!
                    With DirectCast(S, SplineExternal)
                        If .Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Major_Diameter_Fit Or .Root_and_Fit = SplineInherit.RootAndFit.Flat_Root_Side_Fit Then
                            If intNumberOfTeeth = 6 Or intNumberOfTeeth = 7 Then
                                Select Case Default1.objOptions.Involute_Precision
                                    Case Options.InvolutePrecision.Low
                                        intTrochoidEnd += 8
                                        intNumberOfInvoluteArcPoints -= 3
                                    Case Options.InvolutePrecision.Medium
                                        intTrochoidEnd += 12
                                        intNumberOfInvoluteArcPoints -= 5
                                    Case Options.InvolutePrecision.High
                                        intTrochoidEnd += 12
                                        intNumberOfInvoluteArcPoints -= 10
                                    Case Options.InvolutePrecision.Very_High
                                        intTrochoidEnd += 20
                                        intNumberOfInvoluteArcPoints -= 20
                                End Select
                            ElseIf intNumberOfTeeth = 8 Or intNumberOfTeeth = 9 Then
                                Select Case Default1.objOptions.Involute_Precision
                                    Case Options.InvolutePrecision.Low
                                        intTrochoidEnd += 8
                                        intNumberOfInvoluteArcPoints -= 3
                                    Case Options.InvolutePrecision.Medium
                                        intTrochoidEnd += 12
                                        intNumberOfInvoluteArcPoints -= 7
                                    Case Options.InvolutePrecision.High
                                        intTrochoidEnd += 15
                                        intNumberOfInvoluteArcPoints -= 15
                                    Case Options.InvolutePrecision.Very_High
                                        intTrochoidEnd += 20
                                        intNumberOfInvoluteArcPoints -= 20
                                End Select
                            End If
                            'end of trochoid trim for increased involute function accuracy.
                        End If
                    End With
                End If
                'end of change....4-12-11

            End If
            ' intI3 counts the points stored by the stitching below.
            intI3 = 0
            'Stitch the points together into an array called myDB.
            If blnInternalRack Then
                ' The internal involute ends at the row before the first with a zero X or Y.
                For intI = 1 To dblInvolutePoints.Length - 1
                    If dblInvolutePoints(intI, 1) = 0 Or dblInvolutePoints(intI, 2) = 0 Then
                        intLastArcPoint = intI - 1
                        Exit For
                    End If
                Next

                ' Every second row is used, walking from the last usable row down to row 3. Each
                ' pair holds Y in its first slot and X in its second.
                For intI = intLastArcPoint To 3 Step -2
                    If blnForDisplayOrDXF Then
                        If dblInvolutePoints(intI, 1) <> 0 And dblInvolutePoints(intI, 2) <> 0 Then
                            ' For display or DXF the profile is clipped at the display minor
                            ' circle. When this point lies inside that radius and the point two
                            ' rows back lies outside, the crossing of the segment to the previous
                            ' row is written into the current last pair without growing the array.
                            ' Points outside are appended, and points inside are skipped.
                            If Sqrt((dblInvolutePoints(intI, 1) ^ 2) + (dblInvolutePoints(intI, 2) ^ 2)) <= S.dblMinorDiameterForDisplayDXF / 2 And Sqrt((dblInvolutePoints(intI - 2, 1) ^ 2) + (dblInvolutePoints(intI - 2, 2) ^ 2)) >= S.dblMinorDiameterForDisplayDXF / 2 Then
                                If intI >= 3 Then
                                    ' The returned PointF holds Single values, so this clip point
                                    ' carries single precision.
                                    dblXY = FindLineCircleIntersections(0, 0, S.dblMinorDiameterForDisplayDXF / 2, dblInvolutePoints(intI, 1), dblInvolutePoints(intI, 2), dblInvolutePoints(intI - 1, 1), dblInvolutePoints(intI - 1, 2))
                                    myDB(myDB.Length - 1) = dblXY.X
                                    myDB(myDB.Length - 2) = dblXY.Y
                                    blnPointStored = True
                                End If
                            ElseIf Sqrt((dblInvolutePoints(intI, 1) ^ 2) + (dblInvolutePoints(intI, 2) ^ 2)) >= S.dblMinorDiameterForDisplayDXF / 2 Then
                                If blnPointStored Then
                                    ReDim Preserve myDB(myDB.Length + 1)
                                End If
                                blnPointStored = True
                                myDB(myDB.Length - 1) = dblInvolutePoints(intI, 1)
                                myDB(myDB.Length - 2) = dblInvolutePoints(intI, 2)

                                intI3 += 1

                            End If
                        End If
                    Else
                        ' Without the display clip, every second row with non-zero X and Y is
                        ' appended.
                        If dblInvolutePoints(intI, 1) <> 0 And dblInvolutePoints(intI, 2) <> 0 Then
                            If blnPointStored Then
                                ReDim Preserve myDB(myDB.Length + 1)
                            End If
                            blnPointStored = True
                            myDB(myDB.Length - 1) = dblInvolutePoints(intI, 1)
                            myDB(myDB.Length - 2) = dblInvolutePoints(intI, 2)
                            intI3 += 1
                        End If
                    End If
                Next

            Else
                ' Involute rows 1 to intNumberOfInvoluteArcPoints - 1 are stored Y first. When an
                ' intersection was found and the trochoid end is past row 5, the intersection is
                ' also saved on S; otherwise that pair on S is zeroed. A count of 1 or less stores
                ' no involute row.
                If blnLoop And intTrochoidEnd > 5 Then ' there is an intersection of circle with the suggested point.
                    For intI = 1 To intNumberOfInvoluteArcPoints - 1
                        If intI <> 1 Then ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblInvolutePoints(intI, 1)
                        myDB(myDB.Length - 2) = dblInvolutePoints(intI, 2)
                        intI3 += 1
                    Next
                    ' No ReDim comes first, so the intersection point replaces the last stored
                    ' involute point rather than following it.
                    myDB(myDB.Length - 1) = dblCircleIntersectPointX1
                    myDB(myDB.Length - 2) = dblCircleIntersectPointY1
                    intI3 += 1
                    S.dblInvoluteTrochoidRadius(0) = dblCircleIntersectPointX1
                    S.dblInvoluteTrochoidRadius(1) = dblCircleIntersectPointY1
                Else
                    For intI = 1 To intNumberOfInvoluteArcPoints - 1
                        If intI <> 1 Then ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblInvolutePoints(intI, 1)
                        myDB(myDB.Length - 2) = dblInvolutePoints(intI, 2)
                        intI3 += 1
                    Next
                    S.dblInvoluteTrochoidRadius(0) = 0
                    S.dblInvoluteTrochoidRadius(1) = 0

                End If
            End If
            'Added 3-19-08
            intJ = intI3 - 1
            ' The external half-profile continues toward the root with trochoid rows when the
            ' trochoid end index is above 7 and tooth creation is With_Arcs or With_Splines.
            ' Otherwise Legacy_Full_Involute spurs get their own fillet, and every other case gets
            ' an eight-point arc computed without the trochoid.
            If Not blnInternalRack Then

                'added 9-19-13  Bug 522
                If intTrochoidEnd > 7 And (Default1.objOptions.Tooth_Creation = Options.enmToothCreation.With_Arcs Or Default1.objOptions.Tooth_Creation = Options.enmToothCreation.With_Splines) Then
                    ' Trochoid rows are appended from intTrochoidEnd - 1 down to row 1, column 4
                    ' in the first slot and column 3 in the second, without the negation used in
                    ' trochoid-only output.
                    For intI = intTrochoidEnd - 1 To 1 Step -1
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblPoint3(intI, 3)
                        myDB(myDB.Length - 2) = dblPoint3(intI, 4)
                        intI3 += 1
                    Next
                    ' If the last point's second slot is below -0.001, a closing point at radius
                    ' dblToothThickness / 2 with zero in the second slot is added, ending the
                    ' half-profile on the axis the mirror step reflects about.
                    If myDB(myDB.Length - 1) < -0.001 Then
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 2) = dblToothThickness / 2
                        myDB(myDB.Length - 1) = 0
                    End If
                Else
                    If Default1.objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute And TypeOf S Is Spur Then
                        If blnForDisplayOrDXF Then
                            With DirectCast(S, Spur)
                                ' The comparison circle is the pitch diameter less twice (dedendum
                                ' - fillet radius), the circle of centers for a fillet tangent to
                                ' the root. Pitch 2.0, dedendum 0.125 and fillet 0.04 give 1.83.
                                If .dblBaseDiameter > .dblPitchDiameter - (.dblDedendum - .dblFilletRadius) * 2 Then blnBaseOutside = True Else blnBaseOutside = False
                                If blnBaseOutside Then
                                    Dim dblLastX, dblLastY, dblPoint, dblThinkAngle, dblStartingAngle, dblAngle, dblDiscardE, dblDiscardA, dblX, dblY As Double
                                    ' The last stored point is read with its first slot as X and
                                    ' its second as Y, and dblPoint is its angle from the X axis
                                    ' with Y negated.
                                    dblLastX = myDB(myDB.Length - 2)
                                    dblLastY = myDB(myDB.Length - 1)

                                    dblPoint = Atan(-dblLastY / dblLastX)
                                    ' Atan(t / Sqrt(1 - t * t)) is arcsin(t), with t = r / (r +
                                    ' minor radius). The starting angle is therefore minus the
                                    ' angle at the origin between the fillet center and the
                                    ' tangent from the origin to the fillet circle. That tangent's
                                    ' length, sqrt((minor radius + r)^2 - r^2), sets dblDiscard1
                                    ' and dblDiscard2 along dblPoint.
                                    dblThinkAngle = S.dblFilletRadius / (S.dblFilletRadius + S.dblMinorDiameter / 2.0)
                                    dblStartingAngle = -Atan(dblThinkAngle / Sqrt(-dblThinkAngle * dblThinkAngle + 1))

                                    dblDiscard1 = Sqrt((S.dblMinorDiameter / 2 + S.dblFilletRadius) ^ 2 - S.dblFilletRadius ^ 2) * Cos(dblPoint)
                                    dblDiscard2 = Sqrt((S.dblMinorDiameter / 2 + S.dblFilletRadius) ^ 2 - S.dblFilletRadius ^ 2) * Sin(dblPoint)
                                    dblDiscard3 = (S.dblFilletRadius + S.dblMinorDiameter / 2) * Cos(dblStartingAngle + dblPoint)
                                    dblDiscard4 = (S.dblFilletRadius + S.dblMinorDiameter / 2) * Sin(dblStartingAngle + dblPoint)
                                    dblDiscard5 = S.dblMinorDiameter / 2 * Cos(dblStartingAngle + dblPoint)
                                    dblDiscard6 = S.dblMinorDiameter / 2 * Sin(dblStartingAngle + dblPoint)

                                    ' The arc sweep is a quarter turn less the direction of the
                                    ' line from the tangent point to the fillet center.
                                    dblAngle = PI / 2 - Atan((dblDiscard3 - dblDiscard1) / (dblDiscard4 - dblDiscard2))

                                    dblDiscardE = dblAngle
                                    ' For a positive sweep this gives nine points, from the full
                                    ' angle down to zero in eighths; the -0.0001 limit keeps the
                                    ' zero-angle point against rounding. Each is the fillet center
                                    ' offset by r, stored X first and negated Y second.
                                    For dblDiscardA = dblDiscardE To -0.0001 Step -dblAngle / 8
                                        dblX = dblDiscard3 - Cos(dblDiscardA) * S.dblFilletRadius
                                        dblY = dblDiscard4 + Sin(dblDiscardA) * S.dblFilletRadius
                                        ReDim Preserve myDB(myDB.Length + 1)
                                        myDB(myDB.Length - 1) = -dblY
                                        myDB(myDB.Length - 2) = dblX
                                    Next
                                Else
                                    Dim intUBD, intAA As Short
                                    Dim blnDiscard As Boolean
                                    Dim dblLastX, dblLastY, dblSideA, dblSideB, dblSideC, dblSemiPerimeter, dblDiscard9, dblDiscardD, dblDiscardB, dblDiscardC, dblDiscardF, dblDiscardG, dblDiscardP, dblDiscardH, dblDiscardE, dblDiscardA, dblX, dblY As Double
                                    ' With the base circle inside, trailing points whose first
                                    ' slot lies inside minor radius less fillet radius are
                                    ' trimmed. A pass that finds one shortens myDB to intUBD
                                    ' elements and then lowers intUBD by two, so the first pass
                                    ' keeps the length and each later pass drops one pair. The
                                    ' loop stops at the first point outside or after ten passes.
                                    dblDiscard1 = S.dblMinorDiameter / 2 - S.dblFilletRadius

                                    intUBD = myDB.Length
                                    For intAA = 1 To 10
                                        If dblDiscard1 > myDB(myDB.Length - 2) Then
                                            ReDim Preserve myDB(intUBD - 1)
                                            intUBD -= 2
                                            blnDiscard = True
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    ' The triangle here is formed by the origin, the fillet center
                                    ' and the last point. Side A is the fillet radius, side B the
                                    ' center's distance (minor radius + fillet), and side C the
                                    ' last point's radius.
                                    dblLastX = myDB(myDB.Length - 2)
                                    dblLastY = -myDB(myDB.Length - 1)
                                    dblSideA = .dblFilletRadius
                                    dblSideB = .dblMinorDiameter / 2 + dblSideA
                                    dblSideC = Sqrt(dblLastX ^ 2 + dblLastY ^ 2)
                                    dblSemiPerimeter = (dblSideA + dblSideB + dblSideC) / 2 'Should be half the perimeter of a triangle.
                                    'Heron's Formula for the area of a triangle.
                                    dblDiscard9 = Abs((dblSemiPerimeter - dblSideB) * (dblSemiPerimeter - dblSideC))
                                    dblDiscardD = Abs(dblSemiPerimeter * (dblSemiPerimeter - dblSideA))
                                    ' This is the half-angle relation tan(A/2) = sqrt((s - b)(s -
                                    ' c) / (s(s - a))), giving the angle at the origin opposite
                                    ' the fillet radius. Sides 0.05, 0.5 and 0.48 give s = 0.515
                                    ' and an angle of about 0.0936 rad. Abs keeps the square roots
                                    ' real if rounding turns a product slightly negative.
                                    dblDiscardB = Atan(Sqrt(dblDiscard9 / dblDiscardD)) * 2 'Get the Inclusive Fillet Angle or included Fillet Angle.
                                    dblDiscardC = dblDiscardB
                                    ' dblDiscardF stays zero when the last Y is zero. Subtracting
                                    ' the triangle angle from it gives the fillet center's
                                    ' direction, and dblDiscard3 and dblDiscard4 place the center
                                    ' at distance B along it.
                                    If dblLastY <> 0 Then dblDiscardF = Atan(dblLastY / dblLastX) 'Angle that the last point after this fillet is at.
                                    dblDiscardG = dblDiscardF - dblDiscardC 'The angle we need.

                                    dblDiscard1 = dblLastX
                                    dblDiscard2 = dblLastY
                                    dblDiscard3 = Cos(dblDiscardG) * dblSideB
                                    dblDiscard4 = Sin(dblDiscardG) * dblSideB
                                    dblDiscard5 = Cos(dblDiscardG) * .dblMinorDiameter / 2
                                    dblDiscard6 = Sin(dblDiscardG) * .dblMinorDiameter / 2

                                    ' GetLineAngle of the last two stored points is taken as
                                    ' degrees and converted to radians. Its complement is the
                                    ' sweep, walked down to zero in eighths around the center
                                    ' found above.
                                    dblDiscardP = GetLineAngle(myDB(myDB.Length - 2), -myDB(myDB.Length - 1), myDB(myDB.Length - 4), -myDB(myDB.Length - 3)) * (PI / 180)
                                    dblDiscardP = PI / 2 - dblDiscardP
                                    dblDiscardH = Atan((dblDiscard1 - dblDiscard3) / (dblDiscard2 - dblDiscard4))

                                    dblDiscardE = dblDiscardP 'The total angle (to 0).  We need to know when to stop adding points.
                                    For dblDiscardA = dblDiscardE To -0.0001 Step -dblDiscardP / 8
                                        dblX = dblDiscard3 - Cos(dblDiscardA) * .dblFilletRadius
                                        dblY = dblDiscard4 + Sin(dblDiscardA) * .dblFilletRadius
                                        ReDim Preserve myDB(myDB.Length + 1)
                                        myDB(myDB.Length - 1) = -dblY
                                        myDB(myDB.Length - 2) = dblX
                                    Next
                                End If
                            End With
                        Else
                            ' Outside display and DXF, a single point replaces the fillet, at
                            ' radius dblToothThickness / 2 in the direction of the row before
                            ' intNumberOfInvoluteArcPoints. Atan(X / Y) measures from the Y axis,
                            ' so a row at (0.3, 0.4) and radius 0.45 gives X 0.27 and Y 0.36.
                            Dim dblEndX, dblEndY, dblEndAngle As Double
                            dblEndX = dblInvolutePoints(intNumberOfInvoluteArcPoints - 1, 1)
                            dblEndY = dblInvolutePoints(intNumberOfInvoluteArcPoints - 1, 2)
                            dblEndAngle = Atan(dblEndX / dblEndY)
                            ReDim Preserve myDB(myDB.Length + 1)
                            myDB(myDB.Length - 1) = Sin(dblEndAngle) * dblToothThickness / 2
                            myDB(myDB.Length - 2) = Cos(dblEndAngle) * dblToothThickness / 2
                        End If
                    Else
                        Dim dblDiscardB As Double
                        Dim dblDiscardC As Double
                        Dim dblDiscardD As Double
                        Dim dblDiscardE As Double
                        Dim dblDiscardF As Double
                        Dim dblDiscardG As Double
                        Dim dblDiscardH As Double
                        Dim dblDiscardI As Double
                        Dim dblDiscardJ As Double
                        Dim dblRootDiameter As Double
                        Dim dblNewPointX As Double
                        Dim dblNewPointY As Double
                        dblDiscardC = Sqrt(((dblAddendumDia / 2 + dblDedendom - dblFilletRadius) ^ 2) - ((dblBaseDiameter / 2) ^ 2))
                        dblSweepAngle = ArcCos(dblDiscardC / (dblBaseDiameter / 2))
                        'If trochoid function not used, there will be a kink at the intersecting point.  Instead, this assumes small fillet and continues the arc,
                        'using the fillet radius as the rolling circle center.
                        'Find Fillet Center.
                        If dblInvolutePoints(intNumberOfInvoluteArcPoints, 1) = 0 Then intJ7 = 1
                        If intNumberOfInvoluteArcPoints < 2 Then Exit Sub
                        ' intJ7, set above to 1 when row intNumberOfInvoluteArcPoints is empty,
                        ' moves both involute rows used here one row toward the start. If fewer
                        ' than two rows remain, the routine has already returned with myDB
                        ' unmirrored.
                        dblDiscardD = dblInvolutePoints(intNumberOfInvoluteArcPoints - 1 - intJ7, 1)
                        dblDiscardE = dblInvolutePoints(intNumberOfInvoluteArcPoints - 1 - intJ7, 2)
                        dblDiscardC = Sqrt(dblDiscardD ^ 2 + dblDiscardE ^ 2)
                        dblDiscardG = ArcCos(dblBaseDiameter / 2 / dblDiscardC)
                        dblDiscardC = Sqrt((dblDiscardC ^ 2) - ((dblBaseDiameter / 2) ^ 2))
                        dblDiscardC += dblFilletRadius
                        dblDiscardH = Atan(dblDiscardC / (dblBaseDiameter / 2))
                        dblDiscardF = Atan(dblDiscardD / dblDiscardE)
                        dblDiscardB = -dblDiscardF + dblDiscardH - dblDiscardG
                        ' dblRootDiameter equals dblToothThickness. FindFilletCenterXforNoTrochoid
                        ' returns the center's X from the two involute rows, and the Y below
                        ' places the center at radius root radius + fillet radius, so the arc
                        ' touches the root circle. Root radius 0.45, fillet 0.05 and center X 0.1
                        ' give Y = sqrt(0.25 - 0.01), about 0.49.
                        dblRootDiameter = dblAddendumDia - dblDedendom * 2
                        dblDiscardI = FindFilletCenterXforNoTrochoid(dblDiscardD, dblDiscardE, dblInvolutePoints(intNumberOfInvoluteArcPoints - intJ7, 1), dblInvolutePoints(intNumberOfInvoluteArcPoints - intJ7, 2), dblFilletRadius, dblRootDiameter)
                        dblDiscardJ = Sqrt(((dblRootDiameter / 2 + dblFilletRadius) ^ 2) - (dblDiscardI ^ 2))

                        Try
                            ' dblDiscardB is replaced by the center's angle measured from the Y
                            ' axis.
                            dblDiscardB = Atan(dblDiscardI / dblDiscardJ)
                        Catch
                        End Try

                        ' dblDiscardH is the angle whose tangent is (tangent length at the
                        ' involute row + fillet radius) / base radius, and the sweep is its
                        ' complement. The eight points step from the full sweep to zero in
                        ' eighths, each being the center minus r times the sine and cosine of
                        ' dblDiscardB plus that fraction.
                        dblSweepAngle = PI / 2 - dblDiscardH
                        ' Y goes in the first slot and X in the second, matching the involute
                        ' rows.
                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 1) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 1) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.875) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.875) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.75) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.75) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.625) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.625) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.5) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.5) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.375) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.375) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.25) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.25) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        dblNewPointX = -Sin(dblDiscardB + dblSweepAngle * 0.125) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB + dblSweepAngle * 0.125) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY

                        ' At fraction zero the offset points straight at the origin, so this point
                        ' lies on the root circle, at (root radius + r) - r from the center of the
                        ' gear.
                        dblNewPointX = -Sin(dblDiscardB) * dblFilletRadius
                        dblNewPointY = -Cos(dblDiscardB) * dblFilletRadius
                        dblNewPointX += dblDiscardI
                        dblNewPointY += dblDiscardJ
                        ReDim Preserve myDB(myDB.Length + 1)
                        myDB(myDB.Length - 1) = dblNewPointX
                        myDB(myDB.Length - 2) = dblNewPointY
                    End If
                End If
                ' As after the trochoid rows, a last point below -0.001 in its second slot gets a
                ' closing point at radius dblToothThickness / 2 on the mirror axis.
                If myDB(myDB.Length - 1) < -0.001 Then
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 2) = dblToothThickness / 2
                    myDB(myDB.Length - 1) = 0
                End If
                ' Modification below the pitch line is applied to the half-profile before
                ' mirroring, so both flanks receive it. It runs only for Linear or Parabolic with
                ' positive amount and length.
                If TypeOf S Is Spur Then

                    With DirectCast(S, Spur)

                        If .Modification_Profile_BPL_Type = ToothProfileModification.None Then

                        ElseIf .Modification_Profile_BPL_Type = ToothProfileModification.Linear Then
                            If .dblModificationProfileAmountBPL > 0 And .dblModificationProfileLengthBPL > 0 Then
                                ModifyToothProfileBelowPitchLineLinear(DirectCast(S, Spur), myDB)
                            End If

                        ElseIf .Modification_Profile_BPL_Type = ToothProfileModification.Parabolic Then
                            If .dblModificationProfileAmountBPL > 0 And .dblModificationProfileLengthBPL > 0 Then
                                ModifyToothProfileBelowPitchLineParabolic(DirectCast(S, Spur), myDB)
                            End If

                        End If

                    End With
                End If
                'mirror image whole thing for second half of tooth.
                intJ4 = myDB.Length - 1

                ' The mirror keeps the first slot and negates the second. intJ4 is the old upper
                ' bound, so the array grows to 2 * intJ4 slots, and copying starts at the
                ' second-to-last pair so the closing point is not repeated. Three points in six
                ' slots become ten slots: p0, p1, p2, p1', p0'.
                ReDim Preserve myDB(intJ4 * 2 - 1)
                intJ5 = 1

                For intI = intJ4 - 2 To 1 Step -2
                    myDB(intJ4 + intJ5) = myDB(intI - 1)
                    myDB(intJ4 + intJ5 + 1) = -myDB(intI)
                    intJ5 += 2
                Next
            Else
                ' blnKeepCircle is fixed at False, so the fillet-and-root block below runs for
                ' every internal profile.
                Dim blnKeepCircle As Boolean = False
                'added below for keeping circle on internal racks.
                If Not blnKeepCircle Then
                    Dim dblDiscardA As Double
                    Dim dblDiscardB As Double
                    Dim dblDiscardC As Double
                    Dim dblDiscardE As Double
                    Dim dblDiscardF As Double
                    Dim dblDiscardG As Double
                    Dim dblDiscardH As Double
                    Dim dblDiscardI As Double
                    Dim dblDiscardJ As Double
                    Dim dblDiscardK As Double
                    Dim dblDiscardL As Double
                    Dim dblDiscardM As Double
                    Dim dblRadiusX As Double
                    Dim dblRadiusY As Double
                    Dim dblRootX As Double
                    Dim dblRootY As Double

                    dblDiscardB = Sqrt(((dblAddendumDia / 2 + dblDedendom - dblFilletRadius) ^ 2) - ((dblBaseDiameter / 2) ^ 2))
                    ' The internal fillet is fitted to the first stored involute point. From its
                    ' radius, arccos(base radius / radius), and the tangent length from the base
                    ' circle shortened by the fillet radius, dblDiscardK becomes the fillet
                    ' center's angle from the Y axis.
                    dblDiscardE = dblInvolutePoints(1, 1)
                    dblDiscardC = dblInvolutePoints(1, 2)
                    dblDiscardF = Sqrt((dblDiscardE ^ 2) + (dblDiscardC ^ 2))
                    dblDiscardG = ArcCos(dblBaseDiameter / 2 / dblDiscardF)
                    dblDiscardL = Sqrt(dblDiscardF ^ 2 - (dblBaseDiameter / 2) ^ 2)
                    dblDiscardH = dblDiscardL - dblFilletRadius    'This is the short side of the triangle.
                    dblDiscardJ = Atan(dblDiscardH / (dblBaseDiameter / 2))
                    dblDiscardI = Atan(dblDiscardE / dblDiscardC)
                    dblDiscardK = dblDiscardG - dblDiscardJ - dblDiscardI
                    ' The center sits at radius pitch radius + dedendum - fillet radius, one
                    ' fillet radius inside the internal root circle, at angle K. Pitch radius 1.0,
                    ' dedendum 0.06 and fillet 0.04 give a center radius of 1.02.
                    dblDiscardA = -Sin(dblDiscardK) * (dblAddendumDia / 2 + dblDedendom - dblFilletRadius)
                    dblDiscardM = Cos(dblDiscardK) * (dblAddendumDia / 2 + dblDedendom - dblFilletRadius)
                    ' Six arc points follow at fractions 0.875 down to 0.25 of this sweep. Each is
                    ' the center plus r times the sine and cosine of K plus the fraction, with X
                    ' in the second slot and Y in the first; the full sweep and fraction zero are
                    ' not emitted.
                    dblSweepAngle = PI / 2 - dblDiscardJ

                    'First radius.
                    dblRadiusX = Sin(dblDiscardK + dblSweepAngle * 0.875) * dblFilletRadius
                    dblRadiusY = Cos(dblDiscardK + dblSweepAngle * 0.875) * dblFilletRadius
                    dblRadiusX += dblDiscardA
                    dblRadiusY += dblDiscardM
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    'Second radius.
                    dblRadiusX = Sin(dblDiscardK + dblSweepAngle * 0.75) * dblFilletRadius
                    dblRadiusY = Cos(dblDiscardK + dblSweepAngle * 0.75) * dblFilletRadius
                    dblRadiusX += dblDiscardA
                    dblRadiusY += dblDiscardM
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    'Third radius.
                    dblRadiusX = Sin(dblDiscardK + dblSweepAngle * 0.625) * dblFilletRadius
                    dblRadiusY = Cos(dblDiscardK + dblSweepAngle * 0.625) * dblFilletRadius
                    dblRadiusX += dblDiscardA
                    dblRadiusY += dblDiscardM
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    'Fourth radius.
                    dblRadiusX = Sin(dblDiscardK + dblSweepAngle * 0.5) * dblFilletRadius
                    dblRadiusY = Cos(dblDiscardK + dblSweepAngle * 0.5) * dblFilletRadius
                    dblRadiusX += dblDiscardA
                    dblRadiusY += dblDiscardM
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    'Fifth radius.
                    dblRadiusX = Sin(dblDiscardK + dblSweepAngle * 0.375) * dblFilletRadius
                    dblRadiusY = Cos(dblDiscardK + dblSweepAngle * 0.375) * dblFilletRadius
                    dblRadiusX += dblDiscardA
                    dblRadiusY += dblDiscardM
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    'Sixth radius.
                    dblRadiusX = Sin(dblDiscardK + dblSweepAngle * 0.25) * dblFilletRadius
                    dblRadiusY = Cos(dblDiscardK + dblSweepAngle * 0.25) * dblFilletRadius
                    dblRadiusX += dblDiscardA
                    dblRadiusY += dblDiscardM
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    ' The outline continues along the internal root circle (pitch radius +
                    ' dedendum): first a point at angle K with X negated, then one with half that
                    ' X and a Y keeping it on the circle, then the point on the Y axis, stored as
                    ' (radius, 0).
                    dblRootX = Sin(dblDiscardK) * (dblAddendumDia / 2 + dblDedendom)
                    dblRootY = Cos(dblDiscardK) * (dblAddendumDia / 2 + dblDedendom)
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = -dblRootX
                    myDB(myDB.Length - 2) = dblRootY
                    dblRadiusX = -dblRootX / 2
                    dblRadiusY = dblAddendumDia / 2 + dblDedendom
                    dblRadiusY = Sqrt(dblRadiusY ^ 2 - dblRadiusX ^ 2)
                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 1) = dblRadiusX
                    myDB(myDB.Length - 2) = dblRadiusY

                    ReDim Preserve myDB(myDB.Length + 1)
                    myDB(myDB.Length - 2) = dblAddendumDia / 2 + dblDedendom
                    myDB(myDB.Length - 1) = 0
                    ' Pairs are scanned by their second slot, and at the first negative value the
                    ' array is cut just before that pair, dropping it and all later pairs. A
                    ' negative myDB(5) leaves slots 0 to 3, two points.
                    Dim intLast As Short = myDB.Length
                    'Remove negative points.
                    For intI = 1 To intLast Step 2
                        If myDB(intI) < 0 Then
                            ReDim Preserve myDB(intI - 2)
                            Exit For
                        End If
                    Next

                End If
                ' The internal mirror doubles the array and copies every pair, the last included,
                ' in reverse with the second slot negated. Three points become twelve slots: p0,
                ' p1, p2, p2', p1', p0'. Unlike the external mirror, it repeats the closing point.
                intJ4 = myDB.Length
                ReDim Preserve myDB((intJ4 - 2) * 2 + 3)
                intJ5 = intJ4
                If Not blnForDisplayOrDXF Then intLastPoint = 3
                For intI = intJ4 - 1 To 1 Step -2
                    myDB(intJ5) = myDB(intI - 1)
                    myDB(intJ5 + 1) = -myDB(intI)
                    intJ5 += 2
                Next
            End If
            intInvolutePointCount = intI3 - 1
        End If

    End Sub


End Module

' Geometry helpers and two builders for bevel gear tooth outlines, extending the Formulas module.
' The builders take involute samples from GetInvoluteArrayBevel or GetInvoluteArrayBevelInternal
' and turn them into Cartesian points in the plane of the formative gear. They cut these points at
' an index picked by GetNearestInvolutePoint and add fillet points from a trochoid or from a
' sampled circular arc. Each flat point is then mapped onto the pitch cone, and a mirrored copy is
' appended for the opposite flank. The external builder also shears points for a spiral angle, and
' all results go into the ByRef array myDB of (x, y, z) triples. The two
' ModifyToothProfileBelowPitchLine routines rotate points of a flat (x, y) array to relieve the
' profile below a given radius.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Module Formulas

    ''' <summary>
    ''' Intersects the infinite line through (x1,y1) and (x2,y2) with the circle centred at (cx,cy)
    ''' by solving A·t² + B·t + C = 0 for the parameter t along (dx,dy). It returns (0,0) when there
    ''' is no real root or when the two points nearly coincide (A near zero). Otherwise it returns
    ''' the point for the +√ root. Example: unit circle at the origin and line (-2,0)→(2,0) give
    ''' A=16, B=-16, C=3 and discriminant 64, so t=(16+8)/32=0.75 and the result is (1,0).
    ''' </summary>
    Private Function FindLineCircleIntersections(ByVal cx As Single, ByVal cy As Single, ByVal radius As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As PointF
        Dim dx, dy, A, B, C, detSqrt, t1, ix1, iy1, ix2, iy2 As Single
        Dim int2 As New PointF
        int2.X = 0
        int2.Y = 0

        dx = x2 - x1
        dy = y2 - y1
        A = dx * dx + dy * dy
        B = 2 * (dx * (x1 - cx) + dy * (y1 - cy))
        C = (x1 - cx) * (x1 - cx) + (y1 - cy) * (y1 - cy) - radius * radius

        detSqrt = B * B - 4 * A * C
        ' The single-point branch is taken only when the discriminant is exactly zero; a
        ' near-tangent line with a tiny positive discriminant goes to the two-root branch.
        If A <= 0.0000001 Or detSqrt < 0 Then
            Return int2
            ' the line has no intersection at all. 
        ElseIf detSqrt = 0 Then
            ' the circle and line have only one intersection.
            t1 = -(B / (2 * A))
            ix1 = x1 + t1 * dx
            iy1 = y1 + t1 * dy

            int2.X = ix1
            int2.Y = iy1
            Return int2
        Else
            ' the circle and line have a two intersections.
            t1 = (-B + Math.Sqrt(detSqrt)) / (2 * A)
            ix1 = x1 + t1 * dx
            iy1 = y1 + t1 * dy
            t1 = (-B - Math.Sqrt(detSqrt)) / (2 * A)
            ix2 = x1 + t1 * dx
            iy2 = y1 + t1 * dy

            int2.X = ix1
            int2.Y = iy1
            Return int2
        End If
    End Function


    ''' <summary>
    ''' Finds the centre of the circle through three points by solving the two
    ''' perpendicular-bisector equations with Cramer's rule. Here bc and cd are half the differences
    ''' of squared distances from the origin, and det is the 2×2 determinant. Collinear points make
    ''' det zero, so idet becomes Single infinity and the centre comes out infinite or NaN rather
    ''' than raising. Example: (1,0), (0,1) and (-1,0) give d=1, bc=0, cd=0 and det=2, so the centre
    ''' is (0,0).
    ''' </summary>
    Private Function FindCenterOfCircleBy3Points(p1 As System.Drawing.PointF, p2 As System.Drawing.PointF, p3 As System.Drawing.PointF) As PointF
        Dim center As PointF

        Dim centerx As Single
        Dim centery As Single

        ' a helper variable
        Dim d As Single = p2.X * p2.X + p2.Y * p2.Y
        Dim bc As Single = (p1.X * p1.X + p1.Y * p1.Y - d) / 2
        Dim cd As Single = (d - p3.X * p3.X - p3.Y * p3.Y) / 2

        Dim det As Single = (p1.X - p2.X) * (p2.Y - p3.Y) - (p2.X - p3.X) _
            * (p1.Y - p2.Y)

        Dim idet As Single
        idet = 1 / det
        centerx = (bc * (p2.Y - p3.Y) - cd * (p1.Y - p2.Y)) * idet

        centery = (cd * (p1.X - p2.X) - bc * (p2.X - p3.X)) * idet

        center = New PointF(centerx, centery)
        Return center
    End Function

    ''' <summary>
    ''' Intersects circle 0 with circle 1, writes the points to the ByRef outputs and returns how
    ''' many were found. Every case with no usable intersection sets both outputs to NaN and returns
    ''' 0. Otherwise a is the distance from centre 0 along the centre line to the chord midpoint P2,
    ''' and h is half the chord. The points lie h either side of P2, perpendicular to that line.
    ''' Example: (0,0) r5 and (8,0) r5 give dist 8, a 4, h 3 and P2 (4,0), so the points are (4,-3)
    ''' and (4,3) and the result is 2.
    ''' </summary>
    Private Function FindCircleCircleIntersections _
        (ByVal cx0 As Single, ByVal cy0 As Single, ByVal radius0 As Single, ByVal cx1 As Single, ByVal cy1 As Single, ByVal radius1 As Single, ByRef intersection1 As PointF, ByRef intersection2 As PointF) As Integer

        ' Find the distance between the centers.
        Dim dx As Single = cx0 - cx1
        Dim dy As Single = cy0 - cy1
        Dim dist As Double = 0
        dist = Math.Sqrt(dx * dx + dy * dy)

        ' See how many solutions there are.
        If dist > radius0 + radius1 Then
            ' No solutions, the circles are too far apart.
            intersection1 = New PointF(Single.NaN, Single.NaN)
            intersection2 = New PointF(Single.NaN, Single.NaN)
            Return 0
        ElseIf dist < Abs(radius0 - radius1) Then
            ' No solutions, one circle contains the other.
            intersection1 = New PointF(Single.NaN, Single.NaN)
            intersection2 = New PointF(Single.NaN, Single.NaN)
            Return 0
        ElseIf (dist = 0 AndAlso radius0 = radius1) Then
            ' No solutions, the circles coincide.
            intersection1 = New PointF(Single.NaN, Single.NaN)
            intersection2 = New PointF(Single.NaN, Single.NaN)
            Return 0
        Else
            ' Find a and h.
            Dim a As Double = (radius0 * radius0 - _
                radius1 * radius1 + dist * dist) / (2 * dist)
            Dim h As Double = Math.Sqrt(radius0 * radius0 - a * a)

            ' Find P2.
            Dim cx2 As Double = cx0 + a * (cx1 - cx0) / dist
            Dim cy2 As Double = cy0 + a * (cy1 - cy0) / dist

            ' Get the points P3.
            intersection1 = New PointF(cx2 + h * (cy1 - cy0) / dist, _
                cy2 - h * (cx1 - cx0) / dist)
            intersection2 = New PointF(cx2 - h * (cy1 - cy0) / dist, _
                cy2 + h * (cx1 - cx0) / dist)

            ' See if we have 1 or 2 solutions.
            If dist = radius0 + radius1 Then Return 1
            Return 2
        End If
    End Function

    ''' <summary>
    ''' Scans trochoid rows 1 to 149, reading x from column 3 and y from column 4, to find where the
    ''' trochoid should stop before meeting the involute point (Ix, Iy). It stops at the first row
    ''' where the GetLineAngle angle of the next trochoid segment is below the angle toward (Ix,
    ''' Iy), and returns one row earlier. It also stops where the trochoid point lies farther from
    ''' the origin than (Ix, Iy), and then returns two rows earlier. Rows up to 150 must exist. If
    ''' row 1 already triggers, the result is 0 or -1, and it is 0 when no row triggers.
    ''' </summary>
    Public Function GetLastTrochiodPoint(ByVal dblTrochoid(,) As Double, ByVal Ix As Double, ByVal Iy As Double) As Integer
        Dim dblPointAngle, dblTrochoidAngle As Double
        Dim i As Integer

        For i = 1 To 149
            dblPointAngle = GetLineAngle(dblTrochoid(i, 3), dblTrochoid(i, 4), Ix, Iy)
            dblTrochoidAngle = GetLineAngle(dblTrochoid(i, 3), dblTrochoid(i, 4), dblTrochoid(i + 1, 3), dblTrochoid(i + 1, 4))
            If dblTrochoidAngle < dblPointAngle Then Return i - 1
            If Sqrt(dblTrochoid(i, 3) ^ 2 + dblTrochoid(i, 4) ^ 2) > Sqrt(Ix ^ 2 + Iy ^ 2) Then Return i - 2
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Relieves a flat array of (x, y) pairs by rotating each point that lies inside a threshold
    ''' radius about the origin. The depth below that radius goes through Parabolic_Clearance to
    ''' give an amount. That amount is divided by the point's radius to give an angle, so it acts as
    ''' an arc length. Points at or outside the radius stay as they are. The array must hold an even
    ''' number of values, and the Int16 index limits it to 32767 elements.
    ''' </summary>
    Public Sub ModifyToothProfileBelowPitchLineParabolic(S As Spur, ByRef myDB() As Double)
        Dim i As Int16
        Dim P1, ptX1, ptY1, myConst, myA, ptA As Double
        Dim myMinorDiam, myBelowPitchModAmt, pl2 As Double
        ' myMinorDiam holds a radius, half the minor diameter plus the modification length, and it
        ' is compared with each point's radius P1.
        myMinorDiam = S.dblMinorDiameter / 2 + S.dblModificationProfileLengthBPL
        myBelowPitchModAmt = S.dblModificationProfileAmountBPL
        ' myConst is L²/(4·amount), where L is the modification length; for example, L=0.1 and
        ' amount 0.001 give 0.01/0.004 = 2.5.
        myConst = (1 / (myBelowPitchModAmt * 4)) * (S.dblModificationProfileLengthBPL ^ 2)

        For i = 0 To myDB.Length - 1 Step 2
            P1 = Sqrt(myDB(i) ^ 2 + myDB(i + 1) ^ 2)

            'ptX1 & ptY1 is the intersection of the two circles
            If P1 < myMinorDiam Then
                ptX1 = myDB(i)
                ptY1 = myDB(i + 1)

                pl2 = myMinorDiam - P1
                myA = Parabolic_Clearance(myConst, pl2)
                ' The 2π factors cancel, so ptA = myA / P1 radians; for example, myA = 0.01 at P1
                ' = 2 gives 0.005 rad.
                ptA = (myA / (P1 * 2 * PI)) * PI * 2

                ' Rotates the point by -ptA about the origin, which is clockwise for a positive
                ' ptA. Its radius P1 is unchanged, so the point stays on its own circle.
                myDB(i) = Cos(ptA) * ptX1 + Sin(ptA) * ptY1
                myDB(i + 1) = Cos(ptA) * ptY1 - Sin(ptA) * ptX1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Applies the same rotation as the parabolic version. The amount for each depth here comes
    ''' from Linear_Clearance, given the modification length, the relief amount and the depth below
    ''' the threshold radius.
    ''' </summary>
    Public Sub ModifyToothProfileBelowPitchLineLinear(S As Spur, ByRef myDB() As Double)
        Dim i As Int16
        Dim P1, ptX1, ptY1, myConst, myA, ptA As Double
        Dim myMinorDiam, myBelowPitchModAmt, pl2 As Double
        myMinorDiam = S.dblMinorDiameter / 2 + S.dblModificationProfileLengthBPL
        myBelowPitchModAmt = S.dblModificationProfileAmountBPL
        myConst = (1 / (myBelowPitchModAmt * 4)) * (S.dblModificationProfileLengthBPL ^ 2)

        For i = 0 To myDB.Length - 1 Step 2
            P1 = Sqrt(myDB(i) ^ 2 + myDB(i + 1) ^ 2)

            'ptX1 & ptY1 is the intersection of the two circles
            If P1 < myMinorDiam Then
                ptX1 = myDB(i)
                ptY1 = myDB(i + 1)

                pl2 = myMinorDiam - P1
                myA = Linear_Clearance(S.dblModificationProfileLengthBPL, myBelowPitchModAmt, pl2)
                ptA = (myA / (P1 * 2 * PI)) * PI * 2

                myDB(i) = Cos(ptA) * ptX1 + Sin(ptA) * ptY1
                myDB(i + 1) = Cos(ptA) * ptY1 - Sin(ptA) * ptX1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Builds one bevel tooth outline into myDB as consecutive (x, y, z) triples and reports in
    ''' intInvolute how many involute points were kept. The fillet is either the GetTrochoid
    ''' trochoid or, when that is short, seven points sampled on a circular arc. The flank is then
    ''' placed on the pitch cone, mirrored for the other flank, and sheared for spiral angles above
    ''' 1 degree. myDB is replaced rather than appended to.
    ''' </summary>
    Public Sub CreateToothArrayBevel2015Rev1(S As Bevel, ByRef myDB() As Double, ByRef intInvolute As Int16, mScale As Single, AddendumAdder As Double, myDrop As Double)
        Dim dblPDia, dblPA, dblBDia, dblA, dblD, dblR, dblC As Double
        Dim intT, intL As Integer
        Dim boolFirst, boolHighestPt As Boolean
        Dim i As Int16
        Dim dblX, dblY, Ox As Double
        Dim ThreeD(155, 4), TwoD(155, 2), ThreeDTestArray(200, 2) As Double

        Dim intArraySize As Integer
        Dim d2z(100), z2d(100) As Double

        Dim thickness, myX, myY, myZ As Double
        Dim d As Double

        Dim intCounter As Integer
        Dim dblFaceHt As Double

        dblPDia = S.dblPitchDiameter
        dblPA = S.dblPressureAngle
        dblBDia = S.dblBaseDiameter
        dblA = S.dblAddendum + AddendumAdder
        dblD = S.dblDedendum
        dblR = S.dblFilletRadius
        intT = S.intNumberOfTeeth
        dblC = S.dblDiametralPitch
        Dim topFaceDia = dblPDia - (dblD * 2)

        ' Starts with one zeroed triple, which the first involute point overwrites. Each later
        ' point grows the array by three, so its length stays a multiple of three, as the cone and
        ' mirror loops expect.
        ReDim myDB(2)

        '05 / 03 / 2017, Update to stop negative 'Y' points, 'y' pts less than -0.0005 will trigger the addition of 2 pts on the top (high point) of the tooth, a little higher that way there is no down spike.
        Call GetInvoluteArrayBevel(S, TwoD, intArraySize, boolHighestPt, AddendumAdder, myDrop)
        Dim offsetD As Double
        ' offsetD moves from actual to formative size: topFaceDia/2 + offsetD = PD/2 - D + (FPD -
        ' PD)/2 = FPD/2 - D. Example: PD 4, FPD 6 and D 0.2 give 1.8 + 1 = 2.8.
        offsetD = (S.dblFormativePitchDiameter - S.dblPitchDiameter) / 2
        intCounter = 1

        ' Walks the TwoD rows from last to first. Each row becomes a Cartesian point by rotating
        ' the vector (TwoD(i,1), formative base radius) through the angle TwoD(i,2). Kept points
        ' fill ThreeDTestArray from row 1, and row 0 stays unused.
        For i = intArraySize - 1 To 0 Step -1
            dblX = Cos(TwoD(i, 2)) * TwoD(i, 1) - Sin(TwoD(i, 2)) * (S.dblFormativeBaseDiameter / 2)
            dblY = Sin(TwoD(i, 2)) * TwoD(i, 1) + Cos(TwoD(i, 2)) * (S.dblFormativeBaseDiameter / 2)

            ' Seeding the previous height one unit above the first point guarantees that the first
            ' point is kept. After that, a point is skipped as a near duplicate when its y differs
            ' from the last kept y by less than 0.00005 once divided by S.Inch.
            If i = intArraySize - 1 Then dblFaceHt = dblY + 1 'faceheight

            If Abs((dblFaceHt - dblY) / S.Inch) < 0.00005 Then
                Continue For
            End If

            ' Writes past row 200 throw and drop the point, but intCounter still advances.
            Try
                ThreeDTestArray(intCounter, 1) = dblX
                ThreeDTestArray(intCounter, 2) = dblY
            Catch
                '^^^This is from 2.0 & is related to ill-defined symmetrical parameters.  Toss it, & the gear will be fine.
            End Try
            intCounter = intCounter + 1
            Ox = dblX
            dblFaceHt = dblY
        Next
        'fillet center with a little help from the base facewidth
        Dim topLandDia As Double

        topLandDia = S.dblCirclePitch - S.dblToothThickness + (myDrop * 2)

        Call GetFilletCenter(S.dblFormativePitchDiameter, topLandDia, dblR, dblD, dblPA, dblX, dblY)
        ' The trochoid is generated for the virtual tooth count intT / cos(pitch angle); for
        ' example, 20 teeth at a 45° pitch angle give about 28.3. dblX and dblY, as left after
        ' GetFilletCenter, are its first two arguments, and its points are read from columns 3 and
        ' 4 of ThreeD.
        Call GetTrochoid(dblX, dblY, S.dblFormativePitchDiameter, dblR, intL, (intT / Cos(S.dblPitchAngle * PI / 180)), 0, ThreeD, False)

        Dim intLastTrochoidPt As Integer

        Dim dblTIF As Double
        ' The diametral pitch is scaled by cos(pitch angle) for the formative gear. The GetTIF
        ' result then picks, through GetNearestInvolutePoint, the index where the involute is cut,
        ' and that point ends the trochoid search.
        dblTIF = GetTIF(dblPA, intT, dblD, dblR, dblC * Cos(S.dblPitchAngle * PI / 180), S.Inch)
        intInvolute = GetNearestInvolutePoint(dblTIF, ThreeDTestArray)
        intLastTrochoidPt = GetLastTrochiodPoint(ThreeD, ThreeDTestArray(intInvolute, 1), ThreeDTestArray(intInvolute, 2))

        boolFirst = True

        ' Copies involute rows 1 to intInvolute, storing y first, x second and z as 0. Slot 0 of
        ' each triple therefore carries the coordinate along the tooth centreline that the cone
        ' mapping reads. If intInvolute is below 1, only the initial zeroed triple remains.
        For i = 1 To intInvolute - 0
            If Not i = 1 Then ReDim Preserve myDB(0 To myDB.Length + 2)

            myDB(myDB.Length - 1) = 0
            myDB(myDB.Length - 2) = ThreeDTestArray(i, 1)
            myDB(myDB.Length - 3) = ThreeDTestArray(i, 2)
        Next

        ' With more than five trochoid rows, the fillet is the trochoid itself, appended from
        ' intLastTrochoidPt-1 back down to row 1 in the same y, x, 0 order.
        If intLastTrochoidPt > 5 Then   'more filleted
            For i = intLastTrochoidPt - 1 To 1 Step -1
                ReDim Preserve myDB(0 To myDB.Length + 2)
                myDB(myDB.Length - 1) = 0
                myDB(myDB.Length - 2) = ThreeD(i, 3)
                myDB(myDB.Length - 3) = ThreeD(i, 4)
            Next
            If myDB(myDB.Length - 1) < -0.001 Then
                ReDim Preserve myDB(0 To myDB.Length + 2)
                myDB(myDB.Length - 1) = 0
                myDB(myDB.Length - 3) = (topFaceDia / 2)
                myDB(myDB.Length - 2) = 0
            End If
        Else
            ' Otherwise the fillet is a circular arc of radius dblR, tangent to the circle of
            ' radius newOd/2 (formative pitch radius minus dedendum) and sampled at seven angles.
            Dim newOd As Double
            newOd = S.dblFormativePitchDiameter - (2 * S.dblDedendum)

            Dim Cy As Double
            Cy = Sqrt((S.dblFormativePitchDiameter / 2 - dblD + dblR) ^ 2 - (newOd / 2))

            Dim f7 As Double
            f7 = ArcCos(Cy / (newOd / 2 / Cos(S.dblPitchAngle * PI / 180)))

            ' With fewer than two involute points there is no segment to fit the arc to. The
            ' method returns here and leaves myDB in the flat formative layout, without cone
            ' mapping, mirroring or spiral shift.
            If intInvolute < 2 Then Exit Sub

            ' The last two involute points before the cut, with dblR and diaPitch, go to
            ' FindFilletCenterXforNoTrochoid to get the x of the arc centre.
            Dim myPointXf As Double = ThreeDTestArray(intInvolute - 1, 1)
            Dim myPointYf As Double = ThreeDTestArray(intInvolute - 1, 2)
            Cy = Sqrt(myPointXf ^ 2 + myPointYf ^ 2)
            Dim theta1 As Double = ArcCos(((newOd / 2) / Cy))
            Cy = Sqrt(Cy ^ 2 - (newOd / 2) ^ 2)
            Cy = Cy + dblR

            Dim theta2 As Double = Atan(Cy / (newOd / 2))
            Dim theta3 As Double = Atan(myPointXf / myPointYf)

            Dim rollAngle As Double = (-theta3 + theta2) - theta1

            Dim diaPitch As Double
            diaPitch = S.dblFormativePitchDiameter - (dblD * 2)

            Dim FCX As Double
            FCX = FindFilletCenterXforNoTrochoid(myPointXf, myPointYf, ThreeDTestArray(intInvolute - 2, 1), ThreeDTestArray(intInvolute - 2, 2), dblR, diaPitch)

            Dim FCY As Double
            ' FCY places the centre on the circle of radius diaPitch/2 + dblR, so a circle of
            ' radius dblR about it touches the root circle from outside.
            FCY = Sqrt((diaPitch / 2 + dblR) ^ 2 - FCX ^ 2)
            Try
                ' rollAngle becomes the centre's angle from the y axis. At fraction 0 below, the
                ' arc point is the centre moved dblR toward the origin along that ray, which lands
                ' it on the root circle at radius diaPitch/2.
                rollAngle = Atan(FCX / FCY)
            Catch
            End Try

            ' The arc spans f7 = π/2 - theta2 and is sampled at 0.75, 0.625, 0.5, 0.375, 0.25,
            ' 0.125 and 0 of it. Each point is the centre plus dblR·(-sin, -cos) of rollAngle plus
            ' that fraction. The z slot keeps the zero that ReDim Preserve gives new elements.
            f7 = (PI / 2 - theta2)

            thickness = -Sin(rollAngle + (f7 * 0.75)) * dblR
            d = -Cos(rollAngle + (f7 * 0.75)) * dblR

            thickness += FCX
            d += FCY

            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

            thickness = -Sin(rollAngle + (f7 * 0.625)) * dblR
            d = -Cos(rollAngle + (f7 * 0.625)) * dblR

            thickness += FCX
            d += FCY
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

            thickness = -Sin(rollAngle + (f7 * 0.5)) * dblR
            d = -Cos(rollAngle + (f7 * 0.5)) * dblR

            thickness += FCX
            d += FCY
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

            thickness = -Sin(rollAngle + (f7 * 0.375)) * dblR
            d = -Cos(rollAngle + (f7 * 0.375)) * dblR

            thickness += FCX
            d += FCY
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

            thickness = -Sin(rollAngle + (f7 * 0.25)) * dblR
            d = -Cos(rollAngle + (f7 * 0.25)) * dblR
            thickness += FCX
            d += FCY
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

            thickness = -Sin(rollAngle + (f7 * 0.125)) * dblR
            d = -Cos(rollAngle + (f7 * 0.125)) * dblR

            thickness += FCX
            d += FCY
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

            thickness = -Sin(rollAngle) * dblR
            d = -Cos(rollAngle) * dblR

            thickness += FCX
            d += FCY
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 2) = thickness  'xvalue
            myDB(myDB.Length - 3) = d

        End If

        ' If the last point's lateral value is below -0.001, past the tooth centreline, a point is
        ' appended at the formative pitch radius minus dedendum with lateral 0.
        If myDB(myDB.Length - 2) < -0.001 Then
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 3) = topFaceDia / 2 + offsetD
            myDB(myDB.Length - 2) = 0
        End If

        Dim newPitchDiameter As Double

        ' This is the pitch radius divided by tan(pitch angle): the axial distance at which a cone
        ' of that half-angle through the origin reaches the pitch radius. For example, PD 4 at 45°
        ' gives 2.
        newPitchDiameter = S.dblPitchDiameter / 2 / Tan(S.dblPitchAngle * PI / 180)

        ' Maps each flat triple onto the pitch cone. The offset of slot 0 from the formative pitch
        ' radius is laid along (cos, -sin) of the pitch angle in x-z, perpendicular to the cone
        ' element, starting at the pitch point (PD/2, newPitchDiameter); slot 1 passes through as
        ' y. Example: at 45° with PD 4 and offset 0.1, x ≈ 2.0707 and z ≈ 1.9293.
        For i = 0 To myDB.Length - 1 Step 3
            myX = (myDB(i + 0) - S.dblFormativePitchDiameter / 2) * Cos(S.dblPitchAngle * PI / 180) + S.dblPitchDiameter / 2
            myY = myDB(i + 1)
            myZ = (myDB(i + 0) - S.dblFormativePitchDiameter / 2) * -Sin(S.dblPitchAngle * PI / 180) + newPitchDiameter

            myDB(i + 0) = myX
            myDB(i + 1) = myY
            myDB(i + 2) = myZ
        Next

        ' Doubles the array and writes the triples again in reverse order with y negated. This
        ' mirrors the flank across y = 0 so the outline runs on to the other flank without a jump.
        ' For 10 triples, myPreviousDB is 29 and the length becomes 60; i runs 26, 23, …, -1,
        ' reading each triple at i+1 and writing from index 30 upward.
        Dim myPreviousDB As Int16 = myDB.Length - 1
        ReDim Preserve myDB(0 To myDB.Length * 2 - 1) 'This difference is the 2 extra points.
        Dim j As Int16 = 1

        For i = myPreviousDB - 3 To -1 Step -3  'This is used to mirror the downward data.
            myDB(myPreviousDB + j + 0) = myDB(i + 1)
            myDB(myPreviousDB + j + 1) = -myDB(i + 2)
            myDB(myPreviousDB + j + 2) = myDB(i + 3)
            j += 3
        Next

        ' Each point's y shifts by myLength·tan(myAngle), with the sign set by S.Spiral_Direction.
        ' myLength = z - √(z² + y²) is zero for y = 0, so points on the mirror plane stay put and
        ' the shift grows with |y|; for example, y 0.1 and z 5 give myLength ≈ -0.001.
        If S.dblSpiralAngle > 1 Then
            'S.dblSpiralAngle = 1 makes a gear flat & also < 1 for Rack helicals.
            Dim myNewY, myLength, myAngle As Double
            Dim myRadians As Double = S.dblSpiralAngle * PI / 180

            For i = 0 To myDB.Length - 1 Step 3
                myX = myDB(i + 0)
                myY = myDB(i + 1)
                myZ = myDB(i + 2)
                myAngle = -Atan(myY / myZ) + myRadians
                myLength = myZ - Sqrt(myZ ^ 2 + myY ^ 2)
                Select Case S.Spiral_Direction
                    Case Bevel.SpiralDirection.Left_hand
                        myNewY = myY + myLength * Tan(myAngle)
                    Case Else
                        myNewY = myY + myLength * -Tan(myAngle)
                End Select
                myDB(i + 0) = myX
                myDB(i + 1) = myNewY
                myDB(i + 2) = myZ
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds the internal bevel tooth outline into myDB as (x, y, z) triples, with the same
    ''' conversion, cone mapping and mirroring as CreateToothArrayBevel2015Rev1. It differs in using
    ''' GetInvoluteArrayBevelInternal and a TIF chosen from the addendum. Its fillet arc reaches the
    ''' circle of radius formative pitch radius plus dedendum. The radial offset is reversed in the
    ''' cone mapping, and no spiral shift is applied.
    ''' </summary>
    Public Sub CreateToothArrayBevelINTonly(S As Bevel, ByRef myDB() As Double, ByRef intInvolute As Int16, mScale As Single, AddendumAdder As Double, myDrop As Double)
        Dim dblPDia, dblPA, dblBDia, dblA, dblD, dblR, dblC As Double
        Dim AddLinesFromScratch As Boolean = False

        If S.dblPitchAngle > 90 Then AddLinesFromScratch = True

        Dim intT As Integer
        Dim boolHighestPt As Boolean
        Dim i As Int16
        Dim dblX, dblY, Ox As Double
        Dim ThreeD(155, 4), TwoD(155, 2), ThreeDTestArray(200, 2) As Double

        Dim intArraySize As Integer
        Dim d2z(100), z2d(100) As Double

        Dim myX, myY, myZ As Double

        Dim intCounter As Integer
        Dim dblFaceHt As Double

        dblPDia = S.dblPitchDiameter
        dblPA = S.dblPressureAngle
        dblBDia = S.dblBaseDiameter
        dblA = S.dblAddendum + AddendumAdder
        dblD = S.dblDedendum
        dblR = S.dblFilletRadius
        intT = S.intNumberOfTeeth
        dblC = S.dblDiametralPitch
        Dim topFaceDia = dblPDia - (dblD * 2)

        ReDim myDB(2)

        '05 / 03 / 2017, Update to stop negative 'Y' points, 'y' pts less than -0.0005 will trigger the addition of 2 pts on the top (high point) of the tooth, a little higher that way there is no down spike.
        Call GetInvoluteArrayBevelInternal(S, TwoD, intArraySize, boolHighestPt, myDrop)
        Dim offsetD As Double

        offsetD = (S.dblFormativePitchDiameter - S.dblPitchDiameter) / 2
        intCounter = 1
        For i = intArraySize - 1 To 0 Step -1
            dblX = Cos(TwoD(i, 2)) * TwoD(i, 1) - Sin(TwoD(i, 2)) * (S.dblFormativeBaseDiameter / 2)
            dblY = Sin(TwoD(i, 2)) * TwoD(i, 1) + Cos(TwoD(i, 2)) * (S.dblFormativeBaseDiameter / 2)

            If i = intArraySize - 1 Then dblFaceHt = dblY + 1 'faceheight

            If Abs((dblFaceHt - dblY) / S.Inch) < 0.00005 Then
                Continue For
            End If

            ' Points with an x or y of exactly zero are discarded without advancing intCounter or
            ' updating the duplicate-check height.
            If dblX = 0 Or dblY = 0 Then
                dblX = 0
            Else
                Try
                    ThreeDTestArray(intCounter, 1) = dblX
                    ThreeDTestArray(intCounter, 2) = dblY
                Catch
                    '^^^This is from 2.0 & is related to ill-defined symmetrical parameters.  Toss it, & the gear will be fine.
                End Try
                intCounter += 1
                Ox = dblX
                dblFaceHt = dblY
            End If
        Next
        'fillet center with a little help from the base facewidth
        Dim topLandDia As Double

        topLandDia = S.dblCirclePitch - S.dblToothThickness + (myDrop * 2)

        Call GetFilletCenter(S.dblFormativePitchDiameter, topLandDia, dblR, dblD, dblPA, dblX, dblY)

        'Note 05/03/2017, not sure why I start at S.dblSmallPitchdiameter - dblA * 2.1, 2.1 hundreths for the multiplier is unnecessary
        'guess it first chew into the dedendum first.
        Dim TIF As Double

        ' When the formative pitch diameter less two addendums falls inside the formative base
        ' diameter, the base diameter is used instead. For example, FPD 6, A 0.2 and FBD 5.7 give
        ' 5.6 < 5.7 and a TIF of 5.7, while FBD 5.5 gives a TIF of 6 - 0.42 = 5.58.
        If (S.dblFormativePitchDiameter - dblA * 2) < S.dblFormativeBaseDiameter Then
            'Bevel FB aproching zero
            TIF = S.dblFormativeBaseDiameter
        Else
            TIF = S.dblFormativePitchDiameter - dblA * 2.1

        End If

        intInvolute = GetNearestInvolutePoint(TIF, ThreeDTestArray)


        ' Involute rows are copied from intInvolute down to 1, the reverse of the external
        ' builder, again as y, x, 0; the first pass fills the initial triple.
        For i = intInvolute To 1 Step -1
            If Not i = intInvolute Then ReDim Preserve myDB(0 To myDB.Length + 2)

            myDB(myDB.Length - 1) = 0
            myDB(myDB.Length - 2) = ThreeDTestArray(i, 1)
            myDB(myDB.Length - 3) = ThreeDTestArray(i, 2)
        Next
        Dim yt = Sqrt(((S.dblFormativePitchDiameter / 2) + dblD - dblR) ^ 2 - (S.dblFormativeBaseDiameter / 2) ^ 2)

        Dim P(1) As Double

        ' The arc is fitted at row 1, the first kept point. theta1 is the angle whose cosine is
        ' the base radius over that point's radius, Cy is its tangent length to the base circle
        ' less dblR, and theta3 is its angle from the y axis.
        P(0) = ThreeDTestArray(1, 1)
        P(1) = ThreeDTestArray(1, 2)
        Dim intTotalRadius, rollAngle, theta1, theta2 As Double
        Dim Cy, Xfc, Yfc, theta3 As Double
        Dim tempWidth As Double
        intTotalRadius = Sqrt((P(0) ^ 2 + P(1) ^ 2))
        theta1 = ArcCos((S.dblFormativeBaseDiameter / 2) / intTotalRadius)
        tempWidth = Sqrt(intTotalRadius ^ 2 - (S.dblFormativeBaseDiameter / 2) ^ 2)
        Cy = tempWidth - dblR
        theta2 = Atan(Cy / (S.dblFormativeBaseDiameter / 2))
        theta3 = Atan(P(0) / P(1))
        rollAngle = (theta1 - theta2) - theta3

        ' The arc centre lies at rollAngle on the circle of radius formative pitch radius +
        ' dedendum - dblR, so an arc of radius dblR about it reaches the circle of radius
        ' formative pitch radius + dedendum.
        Xfc = -Sin(rollAngle) * (S.dblFormativePitchDiameter / 2 + dblD - dblR)
        Yfc = Cos(rollAngle) * (S.dblFormativePitchDiameter / 2 + dblD - dblR)

        Dim arcAngle As Double = PI / 2 - theta2
        Dim arcCenterX, arcCenterY As Double

        ' Six arc points are placed at 0.875 down to 0.25 of arcAngle = π/2 - theta2. Each is the
        ' centre plus dblR·(sin, cos) of rollAngle plus that fraction, stored radial value first
        ' and lateral second.
        arcCenterX = Sin(rollAngle + (arcAngle * 0.875)) * dblR
        arcCenterY = Cos(rollAngle + (arcAngle * 0.875)) * dblR

        arcCenterX += Xfc
        arcCenterY += Yfc

        ReDim Preserve myDB(0 To myDB.Length + 2)
        myDB(myDB.Length - 2) = arcCenterX  'xvalue
        myDB(myDB.Length - 3) = arcCenterY

        arcCenterX = Sin(rollAngle + (arcAngle * 0.75)) * dblR
        arcCenterY = Cos(rollAngle + (arcAngle * 0.75)) * dblR

        arcCenterX += Xfc
        arcCenterY += Yfc

        ReDim Preserve myDB(0 To myDB.Length + 2)
        myDB(myDB.Length - 2) = arcCenterX  'xvalue
        myDB(myDB.Length - 3) = arcCenterY

        arcCenterX = Sin(rollAngle + (arcAngle * 0.625)) * dblR
        arcCenterY = Cos(rollAngle + (arcAngle * 0.625)) * dblR

        arcCenterX += Xfc
        arcCenterY += Yfc

        ReDim Preserve myDB(0 To myDB.Length + 2)
        myDB(myDB.Length - 2) = arcCenterX  'xvalue
        myDB(myDB.Length - 3) = arcCenterY

        arcCenterX = Sin(rollAngle + (arcAngle * 0.5)) * dblR
        arcCenterY = Cos(rollAngle + (arcAngle * 0.5)) * dblR

        arcCenterX += Xfc
        arcCenterY += Yfc

        ReDim Preserve myDB(0 To myDB.Length + 2)
        myDB(myDB.Length - 2) = arcCenterX  'xvalue
        myDB(myDB.Length - 3) = arcCenterY

        arcCenterX = Sin(rollAngle + (arcAngle * 0.375)) * dblR
        arcCenterY = Cos(rollAngle + (arcAngle * 0.375)) * dblR

        arcCenterX += Xfc
        arcCenterY += Yfc

        ReDim Preserve myDB(0 To myDB.Length + 2)
        myDB(myDB.Length - 2) = arcCenterX  'xvalue
        myDB(myDB.Length - 3) = arcCenterY


        arcCenterX = Sin(rollAngle + (arcAngle * 0.25)) * dblR
        arcCenterY = Cos(rollAngle + (arcAngle * 0.25)) * dblR

        arcCenterX += Xfc
        arcCenterY += Yfc

        ReDim Preserve myDB(0 To myDB.Length + 2)
        myDB(myDB.Length - 2) = arcCenterX  'xvalue
        myDB(myDB.Length - 3) = arcCenterY

        ' The closing point lies on the circle of radius formative pitch radius + dedendum, at
        ' half the lateral offset XX of where the centre's ray crosses that circle. Its y is
        ' recomputed from that radius so the point stays on the circle.
        Dim XX = -Sin(rollAngle) * (S.dblFormativePitchDiameter / 2 + dblD)
        Dim YY = Cos(rollAngle) * (S.dblFormativePitchDiameter / 2 + dblD)
        ReDim Preserve myDB(0 To myDB.Length + 2)
        arcCenterX = XX / 2
        arcCenterY = S.dblFormativePitchDiameter / 2 + dblD
        arcCenterY = (Sqrt((arcCenterY ^ 2) - (arcCenterX ^ 2)))
        myDB(myDB.Length - 2) = arcCenterX
        myDB(myDB.Length - 3) = arcCenterY
        'NOTE ON 8/3 or 9000 size bevels, I get a size bevel with 2 points right at the top of the tooth.
        If myDB(myDB.Length - 2) < -0.001 Then
            ReDim Preserve myDB(0 To myDB.Length + 2)
            myDB(myDB.Length - 3) = topFaceDia / 2 + offsetD
            myDB(myDB.Length - 2) = 0
        End If

        Dim newPitchDiameter As Double
        ' Same pitch-cone placement as the external builder, except that the offset from the
        ' formative pitch radius is negated. Points farther out in the formative plane therefore
        ' move toward smaller x and larger z.
        newPitchDiameter = S.dblPitchDiameter / 2 / Tan(S.dblPitchAngle * PI / 180)
        For i = 0 To myDB.Length - 1 Step 3
            myX = -(myDB(i + 0) - S.dblFormativePitchDiameter / 2) * Cos((S.dblPitchAngle - 0) * PI / 180) + S.dblPitchDiameter / 2
            myY = myDB(i + 1)
            myZ = -(myDB(i + 0) - S.dblFormativePitchDiameter / 2) * -Sin((S.dblPitchAngle - 0) * PI / 180) + newPitchDiameter

            myDB(i + 0) = myX
            myDB(i + 1) = myY
            myDB(i + 2) = myZ
        Next

        ' Mirrors the flank across y = 0 in the same way as CreateToothArrayBevel2015Rev1; no
        ' spiral shift follows here.
        Dim myPreviousDB As Int16 = myDB.Length - 1
        ReDim Preserve myDB(0 To myDB.Length * 2 - 1) 'This difference is the 2 extra points.
        Dim j As Int16 = 1

        For i = myPreviousDB - 3 To -1 Step -3  'This is used to mirror the downward data.
            myDB(myPreviousDB + j + 0) = myDB(i + 1)
            myDB(myPreviousDB + j + 1) = -myDB(i + 2)
            myDB(myPreviousDB + j + 2) = myDB(i + 3)
            j += 3
        Next

    End Sub
End Module

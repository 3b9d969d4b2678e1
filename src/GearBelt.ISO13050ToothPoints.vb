' Builds the outline of one pulley groove as X/Y coordinates for three ISO 13050 profile systems,
' and draws a type R outline once for each tooth. The G, R and H generators look up profile
' dimensions from the belt pitch and tooth count. Each then builds half an outline that starts on
' the X axis, which is the groove's centre line, and works outward along the flank. It closes that
' half with a tip round and mirrors it across the X axis. In the G and R systems the round's
' centre is found by a step-refining search; in the H system it is placed directly and then
' corrected once. The finished flat array holds X at even indices and Y at odd ones, runs from one
' tip through the root to the other tip, and is returned through the ByRef argument. Units depend
' on GB.Inch: when it equals 1, values are scaled by 25.4 on the way in, on the way out, or in the
' table constants, depending on the method.
Partial Public Class GearBelt
    Inherits HubBore

    ''' <summary>
    ''' Builds a System G groove outline for the PolyChain GT 8mm and 14mm pitches. Below 22 or 27
    ''' teeth it returns the 18-value array still all zeros. Otherwise myArray receives interleaved
    ''' values, where X is the distance from the pulley centre and Y is the offset across the groove
    ''' centre line.
    ''' </summary>
    Public Sub Get_ISO_13050_System_G_ToothPoints(ByVal GB As GearBelt, ByRef myArray() As Double)
        Const RADIANS_PER_DEGREE As Double = Math.PI / 180
        Dim Radius As Double
        Dim HalfAngle As Double
        Dim BulgeHeight As Double

        Dim sngOD As Double
        Dim ii As Short

        Dim D_ As Double
        Dim F_ As Double
        Dim G_ As Double
        Dim A_ As Double
        Dim C_ As Double
        Dim U_ As Double
        Dim V_ As Double

        ' Holds nine points as X/Y pairs: two root points and seven fixed flank points. The last
        ' pair only fixes the flank direction and is trimmed before the round is added.
        Dim ToothArray(17) As Double
        Dim D_Point As Double
        Dim E1 As Double
        Dim newOffset As Double
        Dim Xf As Double

        Select Case GB.Belt_Pitch
            Case BeltPitch.Gates_PolyChain_GT_8mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 22
                        myArray = ToothArray
                        Exit Sub
                    ' The 22–89 and 90–250 bands differ only in D_ and V_.
                    Case Is <= 89
                        D_ = 5.4
                        F_ = 3.43
                        G_ = 0.8
                        A_ = 2.29
                        C_ = 0.379
                        U_ = 1.6
                        V_ = 0.8
                    Case Is <= 250
                        D_ = 5.66
                        F_ = 3.43
                        G_ = 0.8
                        A_ = 2.29
                        C_ = 0.379
                        U_ = 1.6
                        V_ = 0.0
                End Select
            Case BeltPitch.Gates_PolyChain_GT_14mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 27
                        myArray = ToothArray
                        Exit Sub
                    Case Else
                        D_ = 9.45
                        F_ = 6
                        G_ = 1.4
                        A_ = 4
                        C_ = 0.661
                        U_ = 2.8
                        V_ = 1.4
                End Select
        End Select

        ' Outer radius plus 0.001. With Inch = 1 it is scaled by 25.4 so that it is in the same
        ' units as the fixed offsets subtracted from it below.
        sngOD = GB.dblBlankOD / 2 + 0.001
        If GB.Inch = 1 Then sngOD *= 25.4
        ' Sets the root floor at depth F_ below the outer radius, running from the centre line out
        ' to U_/4. For 8mm with an outer radius of 30, both points have X = 26.57, with Y = 0 and
        ' Y = 0.4.
        ToothArray(0) = sngOD - F_
        ToothArray(1) = 0
        ToothArray(2) = sngOD - F_
        ToothArray(3) = U_ / 4
        ii = 4

        Select Case GB.Belt_Pitch
            Case BeltPitch.Gates_PolyChain_GT_8mm
                ' Fixed flank shape: each odd index is the offset across the centre line and each
                ' even index is the depth below the outer radius. For 8mm the flank climbs from
                ' depth 3.452 at Y = 0.951 to depth 0.512 at Y = 2.751.
                ToothArray(5) = 0.951
                ToothArray(4) = sngOD - 3.452
                ToothArray(7) = 1.181
                ToothArray(6) = sngOD - 3.359
                ToothArray(9) = 1.559
                ToothArray(8) = sngOD - 3.056
                ToothArray(11) = 1.978
                ToothArray(10) = sngOD - 2.495
                ToothArray(13) = 2.345
                ToothArray(12) = sngOD - 1.724
                ToothArray(15) = 2.617
                ToothArray(14) = sngOD - 0.873
                ToothArray(17) = 2.751
                ToothArray(16) = sngOD - 0.512
            Case BeltPitch.Gates_PolyChain_GT_14mm
                ToothArray(5) = 1.453
                ToothArray(4) = sngOD - 6.024
                ToothArray(7) = 1.983
                ToothArray(6) = sngOD - 5.792
                ToothArray(9) = 2.701
                ToothArray(8) = sngOD - 5.171
                ToothArray(11) = 3.533
                ToothArray(10) = sngOD - 3.938
                ToothArray(13) = 4.03
                ToothArray(12) = sngOD - 2.799
                ToothArray(15) = 4.458
                ToothArray(14) = sngOD - 1.352
                ToothArray(17) = 4.537
                ToothArray(16) = sngOD - 1.031
        End Select


        ' Flank direction in degrees, from CalculateLineAngle applied to the last two points
        ' (indices 14–17). Every sine, cosine and tangent below depends on it.
        HalfAngle = Formulas.CalculateLineAngle(ToothArray(UBound(ToothArray) - 3), ToothArray(UBound(ToothArray) - 2), ToothArray(UBound(ToothArray) - 1), ToothArray(UBound(ToothArray)))
        ' Finds the X-axis intercept of a line parallel to the flank and G_ away from it on the
        ' side of larger Y. X − Y/tan(angle) is the flank's own intercept, and moving it back by
        ' G_/sin(angle) shifts the line a perpendicular distance G_. The tip round's centre lies
        ' on this parallel line.
        BulgeHeight = ((ToothArray(UBound(ToothArray) - 1) - ToothArray(UBound(ToothArray)) / Math.Tan(HalfAngle * RADIANS_PER_DEGREE)) - G_ / Math.Sin(HalfAngle * RADIANS_PER_DEGREE))

        'Get Offset
        D_Point = sngOD - G_
        ' Coarse-to-fine search for Xf, the distance along the parallel line from its intercept to
        ' the circle of radius D_Point. On each pass, the first step that lands outside the circle
        ' restarts the next pass two steps earlier with a step ten times finer. For a crossing
        ' near 2.37, the first pass stops at 2.4, the next runs from 2.2 in steps of 0.01 and
        ' stops at 2.37, and so on until the step drops below 0.00001.
        E1 = 0.1
        newOffset = 0
        Do Until E1 < 0.00001
            For Xf = newOffset To 1000 Step E1
                ' True when the point Xf along the parallel line lies beyond radius D_Point,
                ' meaning its X exceeds the circle's X at the same Y.
                If BulgeHeight + (Xf * Math.Cos(HalfAngle * RADIANS_PER_DEGREE)) > Math.Sqrt((D_Point ^ 2) - ((Xf * Math.Sin(HalfAngle * RADIANS_PER_DEGREE)) ^ 2)) Then
                    ' Xf is left one step before the crossing, so after the finest pass it is
                    ' within 0.00001 of it.
                    newOffset = Xf - (E1 * 2)
                    Xf -= E1
                    E1 /= 10
                    Exit For
                End If
            Next
        Loop

        ' Drops the ninth point (indices 16–17), which only set the flank direction, leaving eight
        ' points before the round is appended.
        ReDim Preserve ToothArray(UBound(ToothArray) - 2)

        'Get Ogive Radius
        A_ = BulgeHeight + (Xf * Math.Cos(HalfAngle * RADIANS_PER_DEGREE))
        ' A_ and C_ now hold the centre of the tip round of radius G_. The centre lies G_ from the
        ' flank and G_ inside the outer radius, so the round touches both. The table values of A_
        ' and C_ are overwritten here.
        C_ = Xf * Math.Sin(HalfAngle * RADIANS_PER_DEGREE)
        ' End angle of the round in degrees: 90 plus the centre's polar angle. At this angle the
        ' round's point lies radially outward from the centre, on the outer radius.
        Radius = 90 + (Math.Atan(C_ / A_) / RADIANS_PER_DEGREE)

        ' Adds 21 points of the round, from HalfAngle, where the point sits perpendicular to the
        ' flank and so on it, to the end angle on the outer radius. The 0.00001 margin keeps the
        ' last step despite rounding.
        For HA As Double = HalfAngle To Radius + 0.00001 Step (Radius - HalfAngle) / 20
            ReDim Preserve ToothArray(UBound(ToothArray) + 2)
            ToothArray(UBound(ToothArray) - 1) = A_ + (Math.Sin(HA * RADIANS_PER_DEGREE) * G_)
            ToothArray(UBound(ToothArray)) = C_ - (Math.Cos(HA * RADIANS_PER_DEGREE) * G_)
        Next


        ' Points are scaled back only when Units is Inches and the radius was scaled up by 25.4.
        ' In that case every Y is also negated, whereas the R and H generators negate Y after
        ' mirroring.
        If GB.Units = ciUnits.Inches Then
            If GB.Inch = 1 Then
                For ii = 0 To UBound(ToothArray) Step 2
                    ToothArray(ii) = ToothArray(ii) / 25.4
                    ToothArray(ii + 1) = -ToothArray(ii + 1) / 25.4
                Next
            End If
        End If

        ' The mirrored outline repeats every point except the one on the centre line, so n values
        ' in give n − 1 points out. Eight flank points plus a 21-point round give 29 points in and
        ' 57 out (114 values).
        Dim FlipArray(UBound(ToothArray) * 2 - 1) As Double
        Dim jj As Short = 0

        ' First half: the points in reverse order, from the end of the round back to the centre
        ' line. Because ii is odd, ii − 1 is the X of each pair.
        For ii = UBound(ToothArray) To 0 Step -2
            FlipArray(jj) = ToothArray(ii - 1)
            FlipArray(jj + 1) = ToothArray(ii)
            jj += 2
        Next

        ' Second half: the points in forward order starting from the second, with Y negated. The
        ' centre-line point therefore appears only once, and the outline ends at the mirrored
        ' round.
        For ii = 2 To UBound(ToothArray) Step 2
            FlipArray(jj) = ToothArray(ii)
            FlipArray(jj + 1) = -ToothArray(ii + 1)
            jj += 2
        Next

        myArray = FlipArray
    End Sub
    ''' <summary>
    ''' Builds a System R groove outline for the PowerGrip GT pitches from a root arc, a tilted
    ''' parabolic flank and a tip round of radius F, returning interleaved X/Y values. Below each
    ''' pitch's minimum tooth count, myArray becomes an empty array.
    ''' </summary>
    Public Sub Get_ISO_13050_System_R_ToothPoints(ByVal GB As GearBelt, ByRef myArray() As Double)
        Const RADIANS_PER_DEGREE As Double = Math.PI / 180

        Dim XS As Double
        Dim YS As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim AddendumLine As Double
        Dim ReliefRadius As Double
        Dim OvipoDiameter As Double
        Dim C As Double
        Dim PitchDiameterOffset As Double

        Dim F As Double
        Dim R_1 As Double
        Dim R_2 As Double

        Dim dblArray() As Double
        Dim ii As Short
        Dim ArcAngle As Double
        Dim X As Double
        Dim Y As Double
        Dim Xf As Double
        Dim Radius As Double
        Dim j As Short

        Select Case GB.Belt_Pitch
            ' 2mm uses the 3mm table; its outline is built at 3mm size and scaled down at the end.
            Case BeltPitch.Gates_PowerGrip_GT_2mm, BeltPitch.Gates_PowerGrip_GT_3mm
                AddendumLine = 0.381
                Select Case GB.intNumberOfTeeth
                    ' ReDim to −1 leaves a zero-length array, so callers get no points at all
                    ' rather than zeros.
                    Case Is < 8
                        ReDim myArray(-1)
                        Exit Sub
                    Case Is <= 15
                        R_1 = 1.15
                        R_2 = 0.39
                        XS = 4
                        YS = 0.08
                        L1 = 0.54
                        L2 = 0.94
                        C = 3.21
                        F = 0.28
                        OvipoDiameter = 4
                    Case Is <= 30
                        R_1 = 1.15
                        R_2 = 0.4
                        XS = 4
                        YS = 0
                        L1 = 0.53
                        L2 = 0.93
                        C = 3.285
                        F = 0.3
                        OvipoDiameter = 13
                    Case Else
                        R_1 = 1.2
                        R_2 = 0.4
                        XS = 4
                        YS = 0
                        L1 = 0.53
                        L2 = 0.93
                        C = 3.394
                        F = 0.4
                        OvipoDiameter = 18
                End Select
            Case BeltPitch.Gates_PowerGrip_GT_5mm
                AddendumLine = 0.57
                Select Case GB.intNumberOfTeeth
                    Case Is < 10
                        ReDim myArray(-1)
                        Exit Sub
                    Case Is <= 21
                        R_1 = 2.06
                        R_2 = 0.63
                        XS = 4
                        YS = 0.06
                        L1 = 0.97
                        L2 = 1.7
                        C = 1.79
                        F = 0.63
                        OvipoDiameter = 9
                    Case Else
                        R_1 = 2.06
                        R_2 = 0.7
                        XS = 4
                        YS = 0
                        L1 = 0.95
                        L2 = 1.66
                        C = 1.829
                        F = 0.5
                        OvipoDiameter = 18
                End Select
            Case BeltPitch.Gates_PowerGrip_GT_8mm
                AddendumLine = 0.686
                Select Case GB.intNumberOfTeeth
                    Case Is < 22
                        ReDim myArray(-1)
                        Exit Sub
                    Case Is <= 27
                        R_1 = 3.47
                        R_2 = 0.92
                        XS = 4
                        YS = 0.11
                        L1 = 1.75
                        L2 = 2.61
                        C = 0.8477
                        F = 0.9
                        OvipoDiameter = 22
                    Case Else
                        R_1 = 3.47
                        R_2 = 0.92
                        XS = 4
                        YS = 0
                        L1 = 1.75
                        L2 = 2.61
                        C = 0.8477
                        F = 0.95
                        OvipoDiameter = 22
                End Select
            Case BeltPitch.Gates_PowerGrip_GT_14mm
                AddendumLine = 1.397
                Select Case GB.intNumberOfTeeth
                    Case Is < 28
                        ReDim myArray(-1)
                        Exit Sub
                    Case Else
                        R_1 = 6.04
                        R_2 = 1.64
                        XS = 4
                        YS = 0
                        L1 = 3.21
                        L2 = 4.93
                        C = 0.4799
                        F = 1.6
                        OvipoDiameter = 32
                End Select
            Case BeltPitch.Gates_PowerGrip_GT_20mm
                AddendumLine = 2.16
                Select Case GB.intNumberOfTeeth
                    Case Is < 30
                        ReDim myArray(-1)
                        Exit Sub
                    Case Else
                        R_1 = 8.5
                        R_2 = 2.5
                        XS = 4
                        YS = 0
                        L1 = 4.4
                        L2 = 6.8
                        C = 0.349
                        F = 2.42
                        OvipoDiameter = 150
                End Select

        End Select

        ' For 2mm the radius is that of a 3mm-pitch pulley with the same tooth count. For example,
        ' 30 teeth give 3 × 30 / π / 2 ≈ 14.324, minus 0.381 ≈ 13.943.
        If GB.Belt_Pitch = BeltPitch.Gates_PowerGrip_GT_2mm Then
            PitchDiameterOffset = 3 * intNumberOfTeeth / Math.PI / 2 - AddendumLine
        Else
            ' Pitch radius reduced by AddendumLine, with the pitch diameter scaled by 25.4 when
            ' Inch = 1.
            If GB.Inch = 1 Then
                PitchDiameterOffset = GB.dblPitchDiameter / 2 * 25.4 - AddendumLine
            Else
                PitchDiameterOffset = GB.dblPitchDiameter / 2 - AddendumLine
            End If
        End If

        'Get Starting point for curve1
        j = 0
        ReDim dblArray(1)
        ' Tilt of the parabola in degrees. It is zero whenever YS is 0, which is every band except
        ' the smallest one for 2/3mm, 5mm and 8mm.
        ReliefRadius = Math.Atan(YS / XS) / RADIANS_PER_DEGREE
        ' Samples y = C·x² for x from 0 in steps of L1/20, running F/4 past L1. For 5mm with up to
        ' 21 teeth (L1 = 0.97, F = 0.63), x reaches 1.1275 and 24 points result. Each point goes
        ' to RotatePointDBL about the origin with −ReliefRadius.
        For ArcAngle = 0 To L1 + (F / 4) + 0.000001 Step L1 / 20
            ' dblArray starts with room for one pair, so only later samples need to grow it.
            If ArcAngle > 0 Then ReDim Preserve dblArray(UBound(dblArray) + 2)

            Y = C * (ArcAngle ^ 2)
            X = ArcAngle
            DrawRoutines.RotatePointDBL(X, Y, 0, 0, -ReliefRadius)
            dblArray(j) = X
            dblArray(j + 1) = Y
            j += 2

        Next

        Dim TopArray(1) As Double
        ' Root arc of radius OvipoDiameter, centred on the X axis at X1. Because DO_ is the
        ' circle's X extent at height R_2, the circle passes through (PitchDiameterOffset − R_1,
        ' R_2), the point where the shifted parabola begins.
        Dim VectorAngle = Math.Atan(R_2 / OvipoDiameter) / RADIANS_PER_DEGREE
        Dim DO_ = Math.Sqrt((OvipoDiameter ^ 2) - (R_2 ^ 2))
        Dim X1 = PitchDiameterOffset - R_1 - DO_
        j = 0
        ' Uses only 0, ¼, ½ and ¾ of VectorAngle (the 0.76 bound admits ¾ despite rounding), so
        ' the arc stops short of the parabola's start.
        For Angle As Double = 0 To VectorAngle * 0.76 Step VectorAngle / 4
            If Angle > 0 Then ReDim Preserve TopArray(UBound(TopArray) + 2)
            TopArray(j) = (Math.Cos(Angle * RADIANS_PER_DEGREE) * OvipoDiameter) + X1
            TopArray(j + 1) = Math.Sin(Angle * RADIANS_PER_DEGREE) * OvipoDiameter
            j += 2
        Next

        j = 0
        ' Appends the parabola with its axes swapped. Its Y becomes X measured from
        ' PitchDiameterOffset − R_1, and its X becomes Y measured from R_2, so the flank starts on
        ' the root arc's circle and moves outward.
        For ii = 0 To UBound(dblArray) Step 2
            ReDim Preserve TopArray(UBound(TopArray) + 2)
            TopArray(UBound(TopArray) - 1) = dblArray(j + 1) + PitchDiameterOffset - R_1
            TopArray(UBound(TopArray)) = dblArray(j) + R_2
            j += 2
        Next
        ' Keeps only points inside radius PitchDiameterOffset − F, the same circle the round's
        ' centre is placed on below. The first point beyond it and every later point are cut, so
        ' the last two kept points set the flank direction.
        Dim DiameterCheck = PitchDiameterOffset - F
        For ii = 0 To UBound(TopArray) Step 2
            If Math.Sqrt((TopArray(ii) ^ 2) + (TopArray(ii + 1) ^ 2)) > DiameterCheck Then
                ReDim Preserve TopArray(ii - 1)
                Exit For
            End If
        Next

        Dim HalfAngle = Formulas.CalculateLineAngle(
            TopArray(UBound(TopArray) - 3), TopArray(UBound(TopArray) - 2),
            TopArray(UBound(TopArray) - 1), TopArray(UBound(TopArray)))
        ' Same construction as System G, using round radius F: the axis intercept of the line
        ' parallel to the flank at distance F.
        Dim BulgeHeight = ((TopArray(UBound(TopArray) - 1) -
            TopArray(UBound(TopArray)) / Math.Tan(HalfAngle * RADIANS_PER_DEGREE)) -
            F / Math.Sin(HalfAngle * RADIANS_PER_DEGREE))

        'Get Offset
        Dim D_Point = PitchDiameterOffset - F
        ' Same coarse-to-fine search as System G, here against the circle of radius
        ' PitchDiameterOffset − F. The finest pass leaves Xf within 0.00001 of the crossing.
        Dim E2 = 0.1
        Dim newOffset As Double = 0

        Do Until E2 < 0.00001
            For Xf = newOffset To 1000 Step E2
                If BulgeHeight + (Xf * Math.Cos(HalfAngle * RADIANS_PER_DEGREE)) > Math.Sqrt((D_Point ^ 2) - ((Xf * Math.Sin(HalfAngle * RADIANS_PER_DEGREE)) ^ 2)) Then
                    newOffset = Xf - (E2 * 2)
                    Xf -= E2
                    E2 /= 10
                    Exit For
                End If
            Next
        Loop

        'Get Ogive Radius
        Dim A_ = BulgeHeight + (Xf * Math.Cos(HalfAngle * RADIANS_PER_DEGREE))
        ' (A_, C_) is the round's centre, F from the flank and F inside radius
        ' PitchDiameterOffset. Radius is the angle at which the round's point lies radially
        ' outward from that centre.
        Dim C_ = Xf * Math.Sin(HalfAngle * RADIANS_PER_DEGREE)
        Radius = 90 + (Math.Atan(C_ / A_) / RADIANS_PER_DEGREE)


        ' Adds 21 points of the round of radius F, from the flank tangent point to the outermost
        ' point. No flank point is dropped first, unlike System G.
        For HA As Double = HalfAngle To Radius + 0.00001 Step (Radius - HalfAngle) / 20
            ReDim Preserve TopArray(UBound(TopArray) + 2)
            TopArray(UBound(TopArray) - 1) = (A_ + (Math.Sin(HA * RADIANS_PER_DEGREE) * F))
            TopArray(UBound(TopArray)) = (C_ - (Math.Cos(HA * RADIANS_PER_DEGREE) * F))
        Next


        ' With Inch = 1, every value, X and Y alike, is divided by 25.4, undoing the scaling of
        ' the pitch diameter.
        If GB.Inch = 1 Then
            For ii = 0 To UBound(TopArray)
                TopArray(ii) = TopArray(ii) / 25.4
            Next
        End If

        ' Mirrored as in System G: the reversed half, then the half from its second point with Y
        ' negated, giving one point fewer than twice the input.
        Dim FlipArray(UBound(TopArray) * 2 - 1) As Double
        Dim jj As Short = 0

        For ii = UBound(TopArray) To 0 Step -2
            FlipArray(jj) = TopArray(ii - 1)
            FlipArray(jj + 1) = TopArray(ii)
            jj += 2
        Next


        For ii = 2 To UBound(TopArray) Step 2
            FlipArray(jj) = TopArray(ii)
            FlipArray(jj + 1) = -TopArray(ii + 1)
            jj += 2
        Next

        ' Negates every Y, so the reversed half ends up on the negative side and the mirrored half
        ' on the positive side.
        For ii = 0 To UBound(FlipArray) Step 2
            FlipArray(ii + 1) = -FlipArray(ii + 1)
        Next
        ' Scales X and Y by 0.66667, turning the 3mm-size outline into 2mm. For example, a radius
        ' of 13.943 becomes about 9.295.
        If GB.Belt_Pitch = BeltPitch.Gates_PowerGrip_GT_2mm Then
            Const TempScale As Double = 0.66667 'Multiplier to scale from 3mm to 2mm pitch
            For ii = 0 To UBound(FlipArray)
                FlipArray(ii) = FlipArray(ii) * TempScale
            Next
        End If

        myArray = FlipArray
    End Sub
    ''' <summary>
    ''' Builds a System H groove outline for HTD 3/5mm and HTD/HTS 8/14mm from root points, a fillet
    ''' arc, a straight flank and an ogive tip round, then mirrors it. Tooth counts outside the
    ''' listed bands leave every dimension at zero, and the outline is built from those zeros.
    ''' </summary>
    Public Sub Get_ISO_13050_System_H_ToothPoints(ByVal GB As GearBelt, ByRef myArray() As Double)
        '***********************************315*************************
        'HTD and GT2 Teeth (Converted from inches)
        Const RADIANS_PER_DEGREE As Double = Math.PI / 180
        Dim AddendumHeight As Double
        Dim FilletHeight As Double
        Dim FilletRadius As Double
        Dim HalfFillet As Double
        Dim OgiveRadius As Double
        ' Table lengths are multiplied by Inch/25.4: the factor is 1 when Inch is 25.4 and 1/25.4
        ' when Inch is 1. The blank radius used below is not scaled.
        Dim ConvertToMM As Double = GB.Inch / 25.4
        Dim sngOD As Double
        Dim ii As Short

        Select Case GB.Belt_Pitch
            Case BeltPitch.HTD_3mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 10
                    Case Is <= 13
                        AddendumHeight = 1.19 * ConvertToMM   'Addendum height
                        FilletHeight = 0.029 * ConvertToMM    'Fillet height
                        FilletRadius = 0.991 * ConvertToMM    'Fillet radius
                        ' HalfFillet is held in radians and is not scaled by ConvertToMM.
                        HalfFillet = 15 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.181 * ConvertToMM     'Ogive radius
                    Case Is <= 25
                        AddendumHeight = 1.179 * ConvertToMM
                        FilletHeight = 0.112 * ConvertToMM
                        FilletRadius = 0.889 * ConvertToMM
                        HalfFillet = 9 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.229 * ConvertToMM
                    Case Is <= 80
                        AddendumHeight = 1.219 * ConvertToMM
                        FilletHeight = 0.028 * ConvertToMM
                        FilletRadius = 0.927 * ConvertToMM
                        HalfFillet = 8 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.191 * ConvertToMM
                    Case Is <= 300
                        AddendumHeight = 1.234 * ConvertToMM
                        FilletHeight = 0.074 * ConvertToMM
                        FilletRadius = 0.925 * ConvertToMM
                        HalfFillet = 4 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.301 * ConvertToMM
                End Select   'HTD3mm
            Case BeltPitch.HTD_5mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 10
                    Case Is <= 16
                        AddendumHeight = 1.989 * ConvertToMM 'Addendum height
                        FilletHeight = 0.307 * ConvertToMM  'Fillet height
                        FilletRadius = 1.265 * ConvertToMM  'Fillet radius
                        HalfFillet = 10 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.432 * ConvertToMM 'Ogive radius
                    Case Is <= 25
                        AddendumHeight = 2.009 * ConvertToMM
                        FilletHeight = 0.32 * ConvertToMM
                        FilletRadius = 1.27 * ConvertToMM
                        HalfFillet = 6 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.508 * ConvertToMM
                    Case Is <= 80
                        AddendumHeight = 2.052 * ConvertToMM
                        FilletHeight = 0.081 * ConvertToMM
                        FilletRadius = 1.438 * ConvertToMM
                        HalfFillet = 2 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.488 * ConvertToMM
                    Case Is <= 200
                        AddendumHeight = 2.056 * ConvertToMM
                        FilletHeight = 0.028 * ConvertToMM
                        FilletRadius = 1.552 * ConvertToMM
                        HalfFillet = 5 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.569 * ConvertToMM
                End Select   'HTD5mm
            Case BeltPitch.HTS_8mm, BeltPitch.HTD_8mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 18
                    Case Is <= 27
                        AddendumHeight = 3.295 * ConvertToMM 'Addendum height
                        FilletHeight = 0 * ConvertToMM   'Fillet height
                        FilletRadius = 2.675 * ConvertToMM 'Fillet radius
                        HalfFillet = 11.3 * RADIANS_PER_DEGREE
                        OgiveRadius = 0.874 * ConvertToMM 'Ogive radius
                    Case Is <= 89
                        AddendumHeight = 3.604 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 2.629 * ConvertToMM
                        HalfFillet = 7 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.024 * ConvertToMM
                    Case Is <= 200
                        AddendumHeight = 3.63 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 2.639 * ConvertToMM
                        HalfFillet = 6.6 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.008 * ConvertToMM
                End Select   'HTD8mm
            Case BeltPitch.HTS_14mm, BeltPitch.HTD_14mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 24
                    Case Is <= 32
                        AddendumHeight = 6.327 * ConvertToMM  'Addendum height
                        FilletHeight = 0 * ConvertToMM   'Fillet height
                        FilletRadius = 4.859 * ConvertToMM  'Fillet radius
                        HalfFillet = 7.1 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.544 * ConvertToMM 'Ogive radius
                    Case Is <= 36
                        AddendumHeight = 6.328 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 4.834 * ConvertToMM
                        HalfFillet = 5.2 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.613 * ConvertToMM
                    Case Is <= 57
                        AddendumHeight = 6.198 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 4.737 * ConvertToMM
                        HalfFillet = 9.3 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.654 * ConvertToMM
                    Case Is <= 89
                        AddendumHeight = 6.198 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 4.669 * ConvertToMM
                        HalfFillet = 8.9 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.902 * ConvertToMM
                    Case Is <= 153
                        AddendumHeight = 6.328 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 4.636 * ConvertToMM
                        HalfFillet = 6.9 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.704 * ConvertToMM
                    Case Else
                        AddendumHeight = 6.327 * ConvertToMM
                        FilletHeight = 0 * ConvertToMM
                        FilletRadius = 4.597 * ConvertToMM
                        HalfFillet = 8.6 * RADIANS_PER_DEGREE
                        OgiveRadius = 1.77 * ConvertToMM
                End Select   'HTD14mm
        End Select

        Dim PointY As Double
        Dim PointX As Double
        ' Outer radius; the groove root lies AddendumHeight below it.
        sngOD = GB.dblBlankOD / 2


        Dim dblArray(1) As Double
        ' With a fillet height, the root is three points on the line X = radius − AddendumHeight,
        ' at Y = 0, FilletHeight/2 and FilletHeight. Without one, the root is only the centre-line
        ' point.
        If FilletHeight > 0 Then
            ReDim dblArray(5)
            dblArray(0) = sngOD - AddendumHeight
            dblArray(1) = 0
            dblArray(2) = sngOD - AddendumHeight
            dblArray(3) = FilletHeight / 2
            dblArray(4) = sngOD - AddendumHeight
            dblArray(5) = FilletHeight
        Else
            ReDim dblArray(1)
            dblArray(0) = sngOD - AddendumHeight
            dblArray(1) = 0
        End If

        Dim VectorAngle = HalfFillet / RADIANS_PER_DEGREE
        ' Fillet arc of radius FilletRadius, centred at (root X + FilletRadius, FilletHeight) and
        ' swept from 0 to 90° − HalfFillet in 20 steps. The 0° sample is skipped because it equals
        ' the last root point. For HTD 3mm with up to 13 teeth the step is 3.75°, and 75° is the
        ' last sample because 78.75° exceeds the 76° bound.
        For Radius As Double = 0 To 90 - VectorAngle + 1 Step (90 - VectorAngle) / 20
            If Radius > 0 Then
                PointX = sngOD - AddendumHeight + FilletRadius - (Math.Cos(Radius *
                                                                               RADIANS_PER_DEGREE) * FilletRadius)
                PointY = FilletHeight + (Math.Sin(Radius * RADIANS_PER_DEGREE) * FilletRadius)
                ReDim Preserve dblArray(UBound(dblArray) + 2)

                dblArray(UBound(dblArray) - 1) = PointX
                dblArray(UBound(dblArray)) = PointY

            End If
        Next


        ' PointX/PointY now hold the fillet's end, where its tangent makes HalfFillet with the X
        ' axis. (C, D) is that point moved OgiveRadius further from the fillet centre, onto the
        ' line parallel to the flank on which the ogive centre lies.
        Dim C As Double = PointX - (Math.Sin(HalfFillet) * OgiveRadius)
        Dim D As Double = PointY + (Math.Cos(HalfFillet) * OgiveRadius)
        ' DP is how far to slide along the flank so the centre reaches radius sngOD − OgiveRadius,
        ' using the radial gap as the distance. It is negative when (C, D) is already beyond that
        ' radius.
        Dim DP As Double = sngOD - OgiveRadius - Math.Sqrt((C ^ 2) + (D ^ 2))
        Dim E_ As Double = C + (Math.Cos(HalfFillet) * DP)
        Dim F As Double = D + (Math.Sin(HalfFillet) * DP)
        ' T_ is the candidate centre's polar angle in degrees. The ogive runs from VectorAngle,
        ' tangent to the flank, to VectorAngle3, radially outward from the centre; VectorAngle4 is
        ' that sweep.
        Dim T_ = Math.Atan(F / E_) / RADIANS_PER_DEGREE
        Dim VectorAngle2 = 90 - VectorAngle + T_
        Dim VectorAngle3 = 90 + T_
        Dim VectorAngle4 = 90 - VectorAngle + T_

        ' When the fillet end is inside the outer radius, the ogive's outermost point is measured,
        ' and the remaining gap plus 0.0001 × Inch is added to DP before the centre moves again.
        ' This is needed because sliding along the flank raises the radius by less than the
        ' distance slid. T_ and the sweep angles keep their first values.
        If sngOD > Math.Sqrt((PointX ^ 2) + (PointY ^ 2)) Then
            PointX = E_ + (Math.Sin(VectorAngle3 * RADIANS_PER_DEGREE) * OgiveRadius)
            PointY = F - (Math.Cos(VectorAngle3 * RADIANS_PER_DEGREE) * OgiveRadius)
            Dim sngHypotOD = sngOD - Math.Sqrt((PointX ^ 2) + (PointY ^ 2))
            DP += sngHypotOD + (0.0001 * Inch)
            E_ = C + (Math.Cos(HalfFillet) * DP)
            F = D + (Math.Sin(HalfFillet) * DP)
        End If

        ' Takes 21 ogive samples; the 0.1° margin keeps the last one. The sample at VectorAngle is
        ' the fillet end moved DP along the flank, so a positive DP yields a straight flank
        ' segment.
        For Angle As Double = VectorAngle To VectorAngle3 + 0.1 Step VectorAngle4 / 20

            ' A negative DP would put that first sample behind the fillet end. Instead of adding
            ' it, the last two fillet points (four values) are removed, and the ogive continues
            ' from the remaining fillet.
            If DP < 0 Then
                If Angle <> VectorAngle Then
                    PointX = E_ + (Math.Sin(Angle *
                                                         RADIANS_PER_DEGREE) * OgiveRadius)
                    PointY = F - (Math.Cos(Angle *
                                                         RADIANS_PER_DEGREE) * OgiveRadius)
                    ReDim Preserve dblArray(UBound(dblArray) + 2)

                    dblArray(UBound(dblArray) - 1) = PointX
                    dblArray(UBound(dblArray)) = PointY

                Else
                    ReDim Preserve dblArray(UBound(dblArray) - 4)
                End If

            Else
                PointX = E_ + (Math.Sin(Angle * RADIANS_PER_DEGREE) *
                                            OgiveRadius)
                PointY = F - (Math.Cos(Angle * RADIANS_PER_DEGREE) *
                                            OgiveRadius)
                ReDim Preserve dblArray(UBound(dblArray) + 2)

                dblArray(UBound(dblArray) - 1) = PointX
                dblArray(UBound(dblArray)) = PointY

            End If

        Next

        ' Mirrored the same way as the other systems: n values in, n − 1 points out, with the
        ' centre-line point appearing once.
        Dim FlipArray(UBound(dblArray) * 2 - 1) As Double
        Dim XX As Short

        XX = 0
        For ii = UBound(dblArray) To 0 Step -2

            FlipArray(XX) = dblArray(ii - 1)
            FlipArray(XX + 1) = dblArray(ii)
            XX = XX + 2

        Next

        For ii = 2 To UBound(dblArray) Step 2

            FlipArray(XX) = dblArray(ii)
            FlipArray(XX + 1) = -dblArray(ii + 1)
            XX = XX + 2

        Next

        ' Negates every Y so the reversed half lies on the negative side, matching System R.
        For ii = 0 To UBound(FlipArray) Step 2

            FlipArray(ii + 1) = -FlipArray(ii + 1)

        Next

        myArray = FlipArray


    End Sub
    ''' <summary>
    ''' Fills a fixed nine-row (X, Y) table for HTD/HTS 8 and 14mm. Row 0 is on the X axis, rows 1–4
    ''' are built on one side, and rows 5–8 mirror them. Rows are grouped by how they are built, not
    ''' ordered along an outline.
    ''' </summary>
    Public Sub GetHTDToothPoints(ByVal GB As GearBelt, ByRef myArray As Double(,))
        Dim ConvertToMM As Double = GB.Inch / 25.4

        Dim AddendumHeight As Double
        Dim FilletHeight As Double
        Dim FilletRadius As Double
        Dim HalfFillet As Double
        Select Case GB.Belt_Pitch
            Case BeltPitch.HTS_8mm, BeltPitch.HTD_8mm
                Select Case GB.intNumberOfTeeth
                    ' Counts below 22 (8mm) or 28 (14mm) hit empty cases and leave all four
                    ' dimensions at zero.
                    Case Is < 22
                    Case Is <= 27
                        AddendumHeight = 2.675 * ConvertToMM
                        FilletHeight = 0.874 * ConvertToMM
                        FilletRadius = 0.62 * ConvertToMM
                        HalfFillet = 11.3 * (Math.PI / 180)
                    Case Is <= 89
                        AddendumHeight = 2.629 * ConvertToMM
                        FilletHeight = 1.024 * ConvertToMM
                        FilletRadius = 0.975 * ConvertToMM
                        HalfFillet = 7 * (Math.PI / 180)
                    Case Else
                        AddendumHeight = 2.639 * ConvertToMM
                        FilletHeight = 1.008 * ConvertToMM
                        FilletRadius = 0.991 * ConvertToMM
                        HalfFillet = 6.6 * (Math.PI / 180)
                End Select   'HTD 8mm
            Case BeltPitch.HTS_14mm, BeltPitch.HTD_14mm
                Select Case GB.intNumberOfTeeth
                    Case Is < 28
                    Case Is <= 32
                        AddendumHeight = 4.859 * ConvertToMM
                        FilletHeight = 1.544 * ConvertToMM
                        FilletRadius = 1.468 * ConvertToMM
                        HalfFillet = 7.1 * (Math.PI / 180)
                    Case Is <= 36
                        AddendumHeight = 4.834 * ConvertToMM
                        FilletHeight = 1.613 * ConvertToMM
                        FilletRadius = 1.494 * ConvertToMM
                        HalfFillet = 5.2 * (Math.PI / 180)
                    Case Is <= 57
                        AddendumHeight = 4.737 * ConvertToMM
                        FilletHeight = 1.654 * ConvertToMM
                        FilletRadius = 1.461 * ConvertToMM
                        HalfFillet = 9.3 * (Math.PI / 180)
                    Case Is <= 89
                        AddendumHeight = 4.669 * ConvertToMM
                        FilletHeight = 1.902 * ConvertToMM
                        FilletRadius = 1.529 * ConvertToMM
                        HalfFillet = 8.9 * (Math.PI / 180)
                    Case Is <= 153
                        AddendumHeight = 4.636 * ConvertToMM
                        FilletHeight = 1.704 * ConvertToMM
                        FilletRadius = 1.692 * ConvertToMM
                        HalfFillet = 6.9 * (Math.PI / 180)
                    Case Else
                        AddendumHeight = 4.597 * ConvertToMM
                        FilletHeight = 1.77 * ConvertToMM
                        FilletRadius = 1.73 * ConvertToMM
                        HalfFillet = 8.6 * (Math.PI / 180)
                End Select   'HTD 14mm
        End Select

        Dim sngOD = GB.dblBlankOD / 2

        Dim dblArray(8, 1) As Double
        dblArray(0, 0) = sngOD - FilletRadius   'Top of tooth B
        dblArray(0, 1) = 0

        ' Row 1 is AddendumHeight from row 0 along (−sin HalfFillet, cos HalfFillet). With
        ' ConvertToMM = 1, 24 teeth at 8mm and an outer radius of 30, row 0 is (29.38, 0) and row
        ' 1 is about (28.856, 2.623).
        dblArray(1, 0) = dblArray(0, 0) - (Math.Sin(HalfFillet) * AddendumHeight)
        dblArray(1, 1) = Math.Cos(HalfFillet) * AddendumHeight
        ' (C, D) lies on the same line, FilletHeight + AddendumHeight from row 0, and E_ is its
        ' distance from the centre.
        Dim C = dblArray(0, 0) - (FilletHeight + AddendumHeight) * Math.Sin(HalfFillet)
        Dim D = (FilletHeight + AddendumHeight) * Math.Cos(HalfFillet)
        Dim E_ = Math.Sqrt((C ^ 2) + (D ^ 2))
        Dim G = (GB.dblBlankOD / 2) - FilletHeight
        ' G_ is the radial gap between (C, D) and radius G.
        Dim G_ = G - E_
        ' Row 4 is (C, D) moved G_ along (cos HalfFillet, sin HalfFillet), perpendicular to the
        ' row 0–row 1 line. Because that direction is not the radius, the gap is closed only
        ' approximately.
        dblArray(4, 0) = C + (Math.Cos(HalfFillet) * G_)
        dblArray(4, 1) = D + (Math.Sin(HalfFillet) * G_)
        ' Row 2 is FilletHeight back from row 4 along the row 0–row 1 direction.
        dblArray(2, 0) = dblArray(4, 0) + (FilletHeight *
            Math.Sin(HalfFillet))
        dblArray(2, 1) = dblArray(4, 1) - (FilletHeight *
            Math.Cos(HalfFillet))
        ' Row 3 is FilletHeight outward from row 4 along row 4's own polar angle E_1, so its
        ' radius equals row 4's plus FilletHeight.
        Dim E_1 = Math.Atan(dblArray(4, 1) / dblArray(4, 0))
        dblArray(3, 0) = dblArray(4, 0) + (FilletHeight *
            Math.Cos(E_1))
        dblArray(3, 1) = dblArray(4, 1) + (FilletHeight *
            Math.Sin(E_1))
        ' Rows 5–8 mirror rows 1–4 across the X axis; row 0 lies on the axis and is not repeated.
        dblArray(5, 0) = dblArray(1, 0)
        dblArray(5, 1) = -dblArray(1, 1)
        dblArray(6, 0) = dblArray(2, 0)
        dblArray(6, 1) = -dblArray(2, 1)
        dblArray(7, 0) = dblArray(3, 0)
        dblArray(7, 1) = -dblArray(3, 1)
        dblArray(8, 0) = dblArray(4, 0)
        dblArray(8, 1) = -dblArray(4, 1)


        myArray = dblArray
    End Sub
    ''' <summary>
    ''' Draws a type R outline at every tooth position. The 23-row table from GetTypeRToothPoints is
    ''' rotated to each tooth's angle, offset by the assembly position, divided by GB.Inch and
    ''' passed to RotatePoint3d with the view angles. Each tooth is then drawn as its own curve.
    ''' </summary>
    Public Shared Sub DrawToothTypeR(ByVal GB As GearBelt, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Const RADIANS_PER_DEGREE As Double = Math.PI / 180
        Dim sngUnit = GB.Inch
        Dim sngY1 = -myAP.dblY
        ' Sized for 23 points, the count the inner loop reads.
        Dim dblArray(22, 1) As Double


        GB.GetTypeRToothPoints(GB, dblArray)
        Dim sngAngle As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim II As Short
        Dim JJ As Short
        Dim myPoints As PointF() = Nothing
        For II = 0 To (GB.intNumberOfTeeth - 1)
            ' Tooth angle in degrees: 360 × II / tooth count, plus Rotation converted from
            ' radians. With 20 teeth and Rotation 0, tooth 3 sits at 54°.
            sngAngle = 2 * Math.PI / GB.intNumberOfTeeth * II / RADIANS_PER_DEGREE + Rotation / RADIANS_PER_DEGREE

            For JJ = 0 To 22
                X1 = dblArray(JJ, 0)
                ' Y is negated just as myAP.dblY is in sngY1, so the tooth and the assembly
                ' position share one Y direction.
                Y1 = -dblArray(JJ, 1)
                DrawRoutines.RotatePointDBL(X1, Y1, 0, 0, sngAngle)
                ' The offset is added before dividing by GB.Inch, so myAP's X and Y are read in
                ' the same units as the tooth table.
                X1 += myAP.dblX
                Y1 += sngY1
                X1 = X1 / sngUnit
                Y1 = Y1 / sngUnit
                Dim tmpX As Single = X1
                Dim tmpY As Single = Y1
                ' Z has no tooth contribution; it is the assembly's dblZ divided by GB.Inch, like
                ' X and Y, and narrowed to Single for RotatePoint3d.
                Dim tmpZ As Single = myAP.dblZ / GB.Inch
                DrawRoutines.RotatePoint3d(tmpX, tmpY, tmpZ, sngEW, sngNS, Scale)
                Y1 = tmpY
                X1 = tmpX
                DrawRoutines.AddPoint(myPoints, X1, Y1, Scale)
            Next

            ' Each tooth's 23 points are drawn as a separate curve. myPoints is set back to
            ' Nothing so the next tooth's points are not added to this one's.
            DrawRoutines.DrawCurveCI(G, myPen, myPoints, 0.4F)
            myPoints = Nothing

        Next
    End Sub

End Class

' Builds the sketch entities for one pulley tooth space as an ordered Collection of splines, lines
' and arcs given by start, end and centre, choosing the construction from the numeric Belt_Pitch
' value. The two PolyChain pitches take a 23-point spline from GetTypeRToothPoints; pitches 40 to
' 44, 10 to 19, and 20 to 29 with too few teeth use two arc sizes whose outer ends sit on the
' blank OD circle; below 10 and 30 to 39 use arcs, straight flanks and root fillets built around
' GetRtXY; the other 20 to 29 cases draw from GetHTDToothPoints. Each profile is laid out about
' the Y axis, one half mirrored by negating X, with entities added end to end. blnForDXF chooses
' the closure: lines up to a point above the profile for a one-tooth sketch, or one arc about the
' origin spanning one tooth pitch. A Belt_Pitch outside every branch yields an empty collection.
Imports System.Math

Partial Public Class GearBelt
    Inherits HubBore

    ''' <summary>
    ''' Builds a fresh Collection on every read. Each entity is appended and then fetched back with
    ''' colEnt(colEnt.Count), the slot the Add just filled because Collection indexes from 1. Within
    ''' a branch each entity starts where the one before it ended, so the profile reads as one
    ''' chain; the Tangent and Equal partner numbers set below line up with positions counted back
    ''' through colEnt, so inserting or reordering entities changes which entity each number lands
    ''' on.
    ''' </summary>
    Public ReadOnly Property colToothEntitiesByLinesArcs(ByVal blnForDXF As Boolean) As Collection
        Get

            ' objDBLine and objDBArc serve as handles to the most recently added line or arc; the
            ' instances created here are never added to colEnt.
            Dim objDBLine As New LineCI
            Dim objDBArc As New ArcByCSECI
            ' colEnt collects the entities in drawing order and is the value the property returns.
            Dim colEnt As New Collection

            '     |--- r1 ---|--- r2 ---|--- r2 ---|--- r1 ---|

            If Me.Belt_Pitch = BeltPitch.Gates_PolyChain_GT_8mm Or Me.Belt_Pitch = BeltPitch.Gates_PolyChain_GT_14mm Then
                ' GetTypeRToothPoints fills 23 rows of (X, Y); the spline takes them flattened
                ' into one array of 46 values.
                Dim udtToothPoints(22, 1) As Double
                Dim dblToothPoints(45) As Double
                Dim i As Short

                GetTypeRToothPoints(Me, udtToothPoints)

                ' Row i goes to slots 2i and 2i+1, so point 0 lands in slots 0 and 1 and point 22
                ' in slots 44 and 45, the last index of dblToothPoints.
                For i = 0 To 22
                    dblToothPoints(i * 2) = udtToothPoints(i, 0)
                    dblToothPoints(i * 2 + 1) = udtToothPoints(i, 1)
                Next i

                ' One spline carries the whole PolyChain profile; the With block fetches it back
                ' as the last item added and sets it as a solid 2D curve.
                colEnt.Add(New SplineCI)
                With CType(colEnt(colEnt.Count), SplineCI)
                    .DB = dblToothPoints
                    .Construction = False
                    .Is2d = True
                    If Default1.objOptions.Constrain_Involute_Sketch Then
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    Else
                        .Restraint(0) = EntitiesCI.Restraints.None
                    End If
                End With

                ' For a sketch, two lines close the profile over the top: from the spline's first
                ' point (x0, y0) up to (0, x0 + y0) on the Y axis, then down to the mirror point
                ' (-x0, y0). For example x0 = 10 and y0 = 40 put the apex at (0, 50).
                If blnForDXF = False Then

                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = dblToothPoints(0)
                        .Ys = dblToothPoints(1)
                        .Xe = 0 : .Ye = dblToothPoints(0) + dblToothPoints(1)
                    End With

                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = 0 : .Ys = dblToothPoints(0) + dblToothPoints(1)
                        .Xe = -dblToothPoints(0) : .Ye = dblToothPoints(1)
                    End With

                Else

                    ' For DXF output the cap is replaced by one arc about the origin from the
                    ' first spline point to its mirror rotated by one tooth pitch. Its radius is
                    ' the distance of (x0, y0) from the origin, since mirroring and rotating about
                    ' the origin both keep that distance.
                    Dim dblx2, dbly2 As Double
                    dblx2 = -dblToothPoints(0)
                    dbly2 = dblToothPoints(1)
                    ' 360 / intNumberOfTeeth is one tooth pitch in degrees, e.g. 24 teeth gives
                    ' 15. The / operator divides in floating point, so zero teeth gives an
                    ' infinite angle rather than an exception.
                    DrawRoutines.RotatePointDBL(dblx2, dbly2, 0, 0, 360 / intNumberOfTeeth)

                    colEnt.Add(New ArcByCSECI)
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = dblToothPoints(0) : .Ys = dblToothPoints(1)
                        .Xe = dblx2 : .Ye = dbly2
                        .Xc = 0 : .Yc = 0
                        .Direction = -1
                    End With

                End If

            ElseIf Me.Belt_Pitch >= 40 And Me.Belt_Pitch <= 44 Then

                ' Reached only for Belt_Pitch 40 to 44 that is not a PolyChain value. Rows as used
                ' below: 0 is the R1 centre, 1 the point on the OD circle, 2 where R1 meets R2, 3
                ' the R2 centre, and 4 to 6 the mirrors of 0, 2 and 1.
                Dim udtToothPoints(7, 1) As Double

                ' dblXoffset is 0.3 of dblHTSPitch, for example 2.4 when dblHTSPitch is 8, and
                ' becomes the radius of R2. dblBtmHBase is the shared Y of both arc centres,
                ' sitting dblPitchToOD plus that offset inside the OD radius.
                Dim dblXoffset As Double = 0.3 * Me.dblHTSPitch
                Dim dblBtmHRadius As Double = Me.dblBlankOD / 2
                Dim dblBtmHBase As Double = Me.dblBlankOD / 2 - Me.dblPitchToOD - dblXoffset
                Dim dblDBy As Double
                Dim dblTheta As Double
                Dim dblBradmaterleft, dblBradmaterup As Double
                ' dblDBy is the d that solves (xo + d)^2 + base^2 = (R - d)^2, with xo the offset,
                ' base dblBtmHBase and R the OD radius. The R1 centre (xo + d, base) is then d
                ' from point 2 and R - d from the origin, so a circle of radius d about it touches
                ' the OD circle from inside. Example: R = 50, xo = 3, base = 40 gives d = (1600 -
                ' 2500 + 9) / (-106) = 8.406, and both sides come to about 1730.1.
                dblDBy = ((dblBtmHBase ^ 2) - (dblBtmHRadius ^ 2) + (dblXoffset ^ 2)) / (-2 * dblBtmHRadius - 2 * dblXoffset)
                ' dblTheta is the angle of the R1 centre measured from the Y axis, so point 1 is
                ' the point at radius R on the ray through that centre, where the R1 circle
                ' touches the OD. With the numbers above theta is about 15.9 degrees and point 1
                ' lands near (13.71, 48.09); dblBradmaterup holds its X and dblBradmaterleft its
                ' Y.
                dblTheta = Math.Atan((dblXoffset + dblDBy) / dblBtmHBase)
                dblBradmaterup = Math.Sin(dblTheta) * dblBtmHRadius
                dblBradmaterleft = Math.Cos(dblTheta) * dblBtmHRadius
                ' Points 0, 2 and 3 all share Y = base, so both centres and the junction lie on
                ' one horizontal line; R1 and R2 therefore meet tangentially at point 2, and R2's
                ' radius equals dblXoffset.
                udtToothPoints(0, 0) = dblXoffset + dblDBy
                udtToothPoints(0, 1) = dblBtmHBase
                udtToothPoints(1, 0) = dblBradmaterup
                udtToothPoints(1, 1) = dblBradmaterleft
                udtToothPoints(2, 0) = dblXoffset
                udtToothPoints(2, 1) = dblBtmHBase
                udtToothPoints(3, 0) = 0
                udtToothPoints(3, 1) = dblBtmHBase
                ' Points 4, 5 and 6 are points 0, 2 and 1 with X negated, giving the left half of
                ' the symmetric profile.
                udtToothPoints(4, 0) = -udtToothPoints(0, 0)
                udtToothPoints(4, 1) = udtToothPoints(0, 1)
                udtToothPoints(5, 0) = -udtToothPoints(2, 0)
                udtToothPoints(5, 1) = udtToothPoints(2, 1)
                udtToothPoints(6, 0) = -udtToothPoints(1, 0)
                udtToothPoints(6, 1) = udtToothPoints(1, 1)
                udtToothPoints(7, 0) = -udtToothPoints(1, 0)
                udtToothPoints(7, 1) = udtToothPoints(1, 1)

                '    | R2 |R1 |

                'R1 first
                colEnt.Add(New ArcByCSECI)
                ' The right R1, radius dblDBy, goes from the OD touch point down to point 2; the
                ' chain then continues through R2 and the mirrored R1, ending at point 6.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = udtToothPoints(1, 0) : .Ys = udtToothPoints(1, 1)
                    .Xe = udtToothPoints(2, 0) : .Ye = udtToothPoints(2, 1)
                    .Xc = udtToothPoints(0, 0) : .Yc = udtToothPoints(0, 1)
                    .Direction = 1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR1"
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                End With

                ' Next the R2 (symetric)
                colEnt.Add(New ArcByCSECI)
                ' R2 is a half circle about (0, base) from point 2 across the Y axis to its
                ' mirror; its Direction is opposite to R1 because the two centres lie on opposite
                ' sides of point 2, so the curve reverses its bend there.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = udtToothPoints(2, 0) : .Ys = udtToothPoints(2, 1)
                    .Xe = -udtToothPoints(2, 0) : .Ye = udtToothPoints(2, 1)
                    .Xc = udtToothPoints(3, 0) : .Yc = udtToothPoints(3, 1)
                    .Direction = -1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR2"
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1
                End With

                ' The left R1 runs from point 5 to point 6, the mirror of the right R1 traversed
                ' in reverse; mirroring flips the turning sense and reversing flips it back, so
                ' Direction stays 1. Equal partner 2, counted back through colEnt, reaches the
                ' right R1.
                colEnt.Add(New ArcByCSECI)
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = udtToothPoints(5, 0) : .Ys = udtToothPoints(5, 1)
                    .Xe = udtToothPoints(6, 0) : .Ye = udtToothPoints(6, 1)
                    .Xc = udtToothPoints(4, 0) : .Yc = udtToothPoints(4, 1)
                    .Direction = 1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(0) = 1
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(1) = 2
                End With



                '     |------------------------|
                '     |
                '     |       /----------\ R2 =(BLANKOD/2 - PITCHTOOD - PERTTOBOT - R1)
                '     |    R1 1'           2'
                '     |     /               \
                '     |    1                 2
                '     |   /|                 |\
                '     |  / |                 | \
                '     | /                        , R2A = R2/2 + SUPPORTSIZE/2
                '     |/_ _|_ _ _ _ _ _ _ _ _ _|_\, 3'                       3  ,'
                '     0'   3                                                 2' ,'
                '     0
                If blnForDXF = False Then
                    ' For a sketch two lines close the chain over the top: point 6 up to (0, R +
                    ' 0.1 * Inch) on the Y axis, then back to point 1, so the apex clears the OD
                    ' by a tenth of Inch.
                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = udtToothPoints(6, 0) : .Ys = udtToothPoints(6, 1)
                        .Xe = 0 : .Ye = dblBtmHRadius + (0.1 * Inch)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX1"
                        ' The label positions read this line's own coordinates, so Xs, Ys, Xe and
                        ' Ye have to be set before them, as they are just above.
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY1"
                        .DimX(1) = (.Ys + .Ye) / 2
                        .DimY(1) = .Xs * 4
                    End With

                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = 0 : .Ys = (dblBtmHRadius + (0.1 * Inch))
                        .Xe = udtToothPoints(1, 0) : .Ye = udtToothPoints(1, 1)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX2"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY2"
                        .DimX(1) = (.Ys + .Ye) / 2
                        .DimY(1) = .Xs * 4
                    End With
                Else

                    Dim dblx2, dbly2 As Double
                    dblx2 = -udtToothPoints(1, 0)
                    dbly2 = udtToothPoints(1, 1)
                    ' Mirroring point 1 and rotating about the origin keeps its distance from the
                    ' origin. Point 1 lies on the blank OD circle, so this arc about (0, 0) runs
                    ' along the OD. Where point 1 lies at positive X, as here, the rotation is
                    ' +360/N with Direction -1; where it lies at negative X it is -360/N with
                    ' Direction 1. The sign and the direction are changed together.
                    DrawRoutines.RotatePointDBL(dblx2, dbly2, 0, 0, 360 / intNumberOfTeeth)

                    colEnt.Add(New ArcByCSECI)
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = udtToothPoints(1, 0) : .Ys = udtToothPoints(1, 1)
                        .Xe = dblx2 : .Ye = dbly2
                        .Xc = 0 : .Yc = 0
                        .Direction = -1
                    End With

                End If

            ElseIf Me.Belt_Pitch < 10 Or Me.Belt_Pitch >= 30 And Me.Belt_Pitch < 42 Then
                'For LG22 GT and HTD, Raduis 1 is against blank Outside diameter. Fillets radiuses then control mating with idlers.
                'Me is a different equation.

                'Draw the tooth starting with the Rt1X,Rt1Y. It is an arc. Arc Radius is Rb1.

                'Length of involute of pressure angle from Rt1X,Rt1Y to radius of Rb1 removed from Rt1X,Rt1Y is the horizontal
                '  distance to the end of the radius Rb1, giving the XY coordinate where Rb1 ends and the involute starts.
                'First step is to find the length of involute.
                'L is length of involute. Rb = radius of base circle. A is the angle Pressure angle from Rt1Y to base, involutewill travel away

                'Get the RtX,Rty here.
                Dim tip_dist_x, tip_dist_y As Double : tip_dist_x = 0 : tip_dist_y = 0
                ' Because And binds tighter than Or, the test reads Belt_Pitch < 10 Or (30 <=
                ' Belt_Pitch < 42), and 40 and 41 were already taken above, so this branch handles
                ' values below 10 and 30 to 39. After GetRtXY, tip_dist_x and tip_dist_y are used
                ' as the R1 arc centre, placed at negative X.
                GetRtXY(Me, tip_dist_x, tip_dist_y)

                'Make array of tooth(Root to Root) points to pass back.
                'Dx,DY are the Distances based on top of tooth at Y=0, looking down.
                'The Di1,Di2 are diaeters to left and right of the X=0 line.
                Dim dblToothXY(6, 1) As Double

                '******************************************************************************************
                'This is lines for Full (single tooth) toolpaths
                '******************************************************************************************

                Dim dblAngle As Double
                ' dblAngle is the angle of that centre from the Y axis. With tip_dist_y = 0 the
                ' floating-point division gives infinity or NaN instead of an exception.
                dblAngle = Atan(tip_dist_x / tip_dist_y)

                dblToothXY(0, 0) = -tip_dist_x
                dblToothXY(0, 1) = tip_dist_y
                ' Point 1 lies on the ray from the origin through the centre, dblRt beyond it, the
                ' point of R1 farthest from the origin. Example: tip_dist_x = 3, tip_dist_y = 40,
                ' dblRt = 1 give an angle of about 4.29 degrees and point 1 near (-3.075, 40.997).
                dblToothXY(1, 0) = -(tip_dist_x + (Me.dblRt * (Sin(dblAngle))))
                dblToothXY(1, 1) = tip_dist_y + (dblRt * (Cos(dblAngle)))

                ' Point 2 is where R1 hands over to the flank: the spot on R1 at dblPA/2 above
                ' horizontal on the +X side of the centre, with dblPA taken in degrees. With dblPA
                ' = 40 and the numbers above it sits at (-3 + 0.940, 40 + 0.342) = (-2.060,
                ' 40.342).
                dblToothXY(2, 0) = -(tip_dist_x - (dblRt * (Cos(Me.dblPA / 2 * Math.PI / 180))))
                dblToothXY(2, 1) = tip_dist_y + Sin(Me.dblPA / 2 * Math.PI / 180) * Me.dblRt
                ' b is the tangent length from the flank-to-root corner to the fillet of radius
                ' dblRb: flank and root line meet at 90 + dblPA/2 degrees, and a circle touching
                ' both lies b = dblRb * tan((90 - dblPA/2)/2) from that corner along each.
                ' Example: dblPA = 40 and dblRb = 1 give tan(35 degrees), so b = 0.700.
                Dim b As Double = Tan((90 - Me.dblPA / 2) / 2 * Math.PI / 180) * Me.dblRb
                ' The corner is (-dblBW/2, dblBlankOD/2 - dblThk). Point 3, the fillet centre, is
                ' b inward from it in X and dblRb above the root line.
                dblToothXY(3, 0) = -(Me.dblBW / 2 - b)
                dblToothXY(3, 1) = Me.dblBlankOD / 2 - Me.dblThk + Me.dblRb
                ' Point 4 is b from the corner along the flank direction (-sin(dblPA/2),
                ' cos(dblPA/2)), where the flank line ends and the fillet starts.
                dblToothXY(4, 0) = -(Me.dblBW / 2 + Sin(Me.dblPA / 2 * Math.PI / 180) * b)
                dblToothXY(4, 1) = Me.dblBlankOD / 2 - Me.dblThk + Cos(Me.dblPA / 2 * Math.PI / 180) * b
                ' Point 5 is directly below the fillet centre on the root line, where the fillet
                ' meets the horizontal root.
                dblToothXY(5, 0) = -(Me.dblBW / 2 - b)
                dblToothXY(5, 1) = Me.dblBlankOD / 2 - Me.dblThk

                dblToothXY(6, 0) = -dblToothXY(1, 0)
                dblToothXY(6, 1) = dblToothXY(1, 1)
                DrawRoutines.RotatePointDBL(dblToothXY(6, 0), dblToothXY(6, 1), 0, 0, -2 * Math.PI / Me.intNumberOfTeeth / PIOVER180)

                '    | R2 |R1 |
                '                /----------\
                '     |      - R1 /2         \ __________
                '                /            \  root to root distance
                '                \            /
                '                 \__________/
                'Start R1, CCW
                colEnt.Add(New ArcByCSECI)
                ' The chain runs through points 1, 2, 4, 5, then the mirrors of 5, 4, 2 and 1, so
                ' the profile starts and ends at the outermost R1 points.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = dblToothXY(1, 0) : .Ys = dblToothXY(1, 1)
                    .Xe = dblToothXY(2, 0) : .Ye = dblToothXY(2, 1)
                    .Xc = dblToothXY(0, 0) : .Yc = dblToothXY(0, 1)
                    .Direction = -1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR1"
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                End With

                colEnt.Add(New LineCI)
                ' The flank is a straight line from the end of R1 to the start of the fillet;
                ' Tangent partner 1 refers to the arc just before it.
                objDBLine = colEnt(colEnt.Count)
                With objDBLine
                    .Xs = dblToothXY(2, 0) : .Ys = dblToothXY(2, 1)
                    .Xe = dblToothXY(4, 0) : .Ye = dblToothXY(4, 1)
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    .DimensionName(0) = "GearBeltToothX1"
                    .DimX(0) = .Ye * 2
                    .DimY(0) = (.Xe + .Xs) / 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    .DimensionName(1) = "GearBeltToothY1"
                    .DimX(1) = (.Ys + .Ye) / 2
                    .DimY(1) = .Xs * 4
                    .DimensionOrientation(2) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(2) = 1
                End With

                'Start R2, CCW
                colEnt.Add(New ArcByCSECI)
                ' The fillet has radius dblRb; its Tangent partner 1 is the flank line just added.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = dblToothXY(4, 0) : .Ys = dblToothXY(4, 1)
                    .Xe = dblToothXY(5, 0) : .Ye = dblToothXY(5, 1)
                    .Xc = dblToothXY(3, 0) : .Yc = dblToothXY(3, 1)
                    .Direction = 1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR2"
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1
                End With

                'Line from R2, less than to parallel with mid plane of blank(-x,Y5)
                'Will create a point to constrain the last half of arc R2
                colEnt.Add(New LineCI)
                ' The root line crosses the Y axis from point 5 to its mirror at the same Y; the
                ' Horizontal restraint keeps it level, and Tangent partner 1 ties it to the fillet
                ' before it.
                objDBLine = colEnt(colEnt.Count)
                With objDBLine
                    .Xs = dblToothXY(5, 0) : .Ys = dblToothXY(5, 1)
                    .Xe = -dblToothXY(5, 0) : .Ye = dblToothXY(5, 1)
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Horizontal
                    .DimensionName(0) = "GearBeltToothRootX"
                    .DimX(0) = .Ye / 2
                    .DimY(0) = .Xe * 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Vertical
                    .DimensionName(1) = "GearBeltToothRootY"
                    .DimX(1) = .Ye / 1.2
                    .DimY(1) = .Xe * 1.2
                    .DimensionPartner(1) = 0
                    .DimensionOrientation(2) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(2) = 1
                    .Restraint(0) = EntitiesCI.Restraints.Horizontal
                End With


                'Start R3', CClockwise (second half of R2, created by line to−line mid plane)
                colEnt.Add(New ArcByCSECI)
                ' The mirrored fillet reverses the traversal of the first one, so keeping
                ' Direction 1 gives its mirror image. Equal partner 2 reaches the first fillet
                ' counting back through colEnt, and Tangent partner 1 the root line.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = -dblToothXY(5, 0) : .Ys = dblToothXY(5, 1)
                    .Xe = -dblToothXY(4, 0) : .Ye = dblToothXY(4, 1)
                    .Xc = -dblToothXY(3, 0) : .Yc = dblToothXY(3, 1)
                    .Direction = 1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(0) = 2
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1
                End With

                'and offset less than R3,so it can constrained by R1.
                'Will create a point to constrain the last half of arc R3
                colEnt.Add(New LineCI)
                ' Mirror of the first flank, run from the mirrored fillet end back up to the
                ' mirror of point 2.
                objDBLine = colEnt(colEnt.Count)
                With objDBLine
                    .Xs = -dblToothXY(4, 0) : .Ys = dblToothXY(4, 1)
                    .Xe = -dblToothXY(2, 0) : .Ye = dblToothXY(2, 1)
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    .DimensionName(0) = "GearBeltToothX2"
                    .DimX(0) = .Ye * 2
                    .DimY(0) = (.Xe + .Xs) / 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    .DimensionName(1) = "GearBeltToothY2"
                    .DimX(1) = (.Ys + .Ye) / 2
                    .DimY(1) = .Xs * 4
                    .DimensionOrientation(2) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(2) = 1
                End With


                'finsh with last half R1
                colEnt.Add(New ArcByCSECI)
                ' Last entity of the chain; Equal partner 6 counts back past the entities added
                ' since the first R1 arc to reach it.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = -dblToothXY(2, 0) : .Ys = dblToothXY(2, 1)
                    .Xe = -dblToothXY(1, 0) : .Ye = dblToothXY(1, 1)
                    .Xc = -dblToothXY(0, 0) : .Yc = dblToothXY(0, 1)
                    .Direction = -1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(0) = 6
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1
                End With

                ' For a sketch the closing lines rise to 0.1 * Inch above point 1's Y on the Y
                ' axis, measured from the R1 outer point rather than from the OD as in the two-arc
                ' branches.
                If blnForDXF = False Then

                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = -dblToothXY(1, 0) : .Ys = dblToothXY(1, 1)
                        .Xe = 0 : .Ye = dblToothXY(1, 1) + (0.1 * Inch)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX1"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY1"
                        .DimX(1) = (.Ys + .Ye) / 2
                        .DimY(1) = .Xs * 4
                    End With

                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = 0 : .Ys = dblToothXY(1, 1) + (0.1 * Inch)
                        .Xe = dblToothXY(1, 0) : .Ye = dblToothXY(1, 1)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX2"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY2"
                        .DimX(1) = (.Ys + .Ye) / 2
                        .DimY(1) = .Xs * 4
                    End With
                Else

                    ' Point 1 here is built from -tip_dist_x, so this DXF arc pairs
                    ' -360/intNumberOfTeeth with Direction 1, the opposite pairing to the two-arc
                    ' branches; its radius is point 1's distance from the origin.
                    Dim dblx2, dbly2 As Double
                    dblx2 = -dblToothXY(1, 0)
                    dbly2 = dblToothXY(1, 1)
                    DrawRoutines.RotatePointDBL(dblx2, dbly2, 0, 0, -360 / intNumberOfTeeth)

                    colEnt.Add(New ArcByCSECI)
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = dblToothXY(1, 0) : .Ys = dblToothXY(1, 1)
                        .Xe = dblx2 : .Ye = dbly2
                        .Xc = 0 : .Yc = 0
                        .Direction = 1
                    End With

                End If


                'For the LG22 type Belts.
            ElseIf Me.Belt_Pitch < 20 Then

                'Draw the tooth starting with the Tp. It is an arc here.

                'Find the point Tp as RB1 below the PCD.
                'We need to find the distance AB and AC to know how far in X and Y to move to find the RB center in X and Y.
                'Radius HTS Pitch is known, radius inside is know. So the distance between the known point TP is the bisection(De).
                'Knowing the bisection distance De, we then can solve for angle O. The X& Y distance can be solved.

                '                /._ _ _       Inner radius to blank diameter is Di
                '           _ _ / |   . \      Missing outside distance is Dd
                '          |   /  |    |\     Theta is Missing angle
                '          |  /Y| De |. \      Y is distance in y direction
                '          | / 9|____|__. pt A to Blk center D1 will find the Angle
                '          |/)Theta   |   \    From Blk center D1 to pt E is just Y distance. Subtract pt D1 from Ball center.
                '          B    |   X |    C
                '               E       D1
                '                  Dd
                'length D0-BAC is R1
                'We know Radius Rr
                'and Pitch distance( B−Ball center).
                'ball center to B is Major
                'ball center to C is minor
                'find angle A(O)
                'Subtract pitch distance from outside distance(Dd) to get major axis(R1 apex, Tm).
                Dim dblXoffset As Double
                ' Reached only for Belt_Pitch 10 to 19, as values below 10 were taken above. The
                ' geometry matches the 40 to 44 branch, with the OD radius in dblBTPPPitchDiameter
                ' and the shared centre Y in dblminor; here dblBradmaterleft holds the X of point
                ' 1 and dblBradmaterup its Y.
                Dim dblBTPPPitchDiameter, dblminor, dblBalloffest, dblTheta, dblBradmaterleft, dblBradmaterup As Double
                Dim udtToothPoints(7, 1) As Double

                dblXoffset = 0.3 * Me.dblHTSPitch
                dblBTPPPitchDiameter = Me.dblBlankOD / 2
                dblminor = dblBTPPPitchDiameter - Me.dblPitchToOD - dblXoffset
                'tm tip major
                'bm base hyptoneus Me only applies to 8mm
                dblBalloffest = ((dblminor ^ 2) - (dblBTPPPitchDiameter ^ 2) + (dblXoffset ^ 2)) / (-2 * dblBTPPPitchDiameter - 2 * dblXoffset)
                ' dblBalloffest solves the same equation as dblDBy in the 40 to 44 branch, so the
                ' R1 circle about point 0 touches the OD circle at point 1, and theta is again the
                ' angle of point 0 from the Y axis.
                dblTheta = Atan((dblXoffset + dblBalloffest) / dblminor)
                dblBradmaterleft = Sin(dblTheta) * dblBTPPPitchDiameter
                dblBradmaterup = Cos(dblTheta) * dblBTPPPitchDiameter
                udtToothPoints(0, 0) = dblXoffset + dblBalloffest
                udtToothPoints(0, 1) = dblminor
                udtToothPoints(1, 0) = dblBradmaterleft
                udtToothPoints(1, 1) = dblBradmaterup
                udtToothPoints(2, 0) = dblXoffset
                udtToothPoints(2, 1) = dblminor
                udtToothPoints(3, 0) = 0
                udtToothPoints(3, 1) = dblminor
                udtToothPoints(4, 0) = -udtToothPoints(0, 0)
                udtToothPoints(4, 1) = udtToothPoints(0, 1)
                udtToothPoints(5, 0) = -udtToothPoints(2, 0)
                udtToothPoints(5, 1) = udtToothPoints(2, 1)
                udtToothPoints(6, 0) = -udtToothPoints(1, 0)
                udtToothPoints(6, 1) = udtToothPoints(1, 1)
                udtToothPoints(7, 0) = -udtToothPoints(1, 0)
                udtToothPoints(7, 1) = udtToothPoints(1, 1)


                '    | R2 |R1 |

                'R1 first
                colEnt.Add(New ArcByCSECI)
                ' R1, R2 and the mirrored R1 match the 40 to 44 branch entity for entity,
                ' including the partner numbers, which depend on this order.
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = udtToothPoints(1, 0) : .Ys = udtToothPoints(1, 1)
                    .Xe = udtToothPoints(2, 0) : .Ye = udtToothPoints(2, 1)
                    .Xc = udtToothPoints(0, 0) : .Yc = udtToothPoints(0, 1)
                    .Direction = 1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR1"
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                End With

                ' Next the R2 (symetric)
                colEnt.Add(New ArcByCSECI)
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = udtToothPoints(2, 0) : .Ys = udtToothPoints(2, 1)
                    .Xe = -udtToothPoints(2, 0) : .Ye = udtToothPoints(2, 1)
                    .Xc = udtToothPoints(3, 0) : .Yc = udtToothPoints(3, 1)
                    .Direction = -1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                    .DimensionName(0) = "GearBeltToothR2"
                    .DimX(0) = objDBLine.Ye / 2
                    .DimY(0) = objDBLine.Xe * 2
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(1) = 1
                End With

                colEnt.Add(New ArcByCSECI)
                objDBArc = colEnt(colEnt.Count)
                With objDBArc
                    .Xs = udtToothPoints(5, 0) : .Ys = udtToothPoints(5, 1)
                    .Xe = udtToothPoints(6, 0) : .Ye = udtToothPoints(6, 1)
                    .Xc = udtToothPoints(4, 0) : .Yc = udtToothPoints(4, 1)
                    .Direction = 1
                    .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                    .DimensionPartner(0) = 1
                    .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Equal
                    .DimensionPartner(1) = 2
                End With

                'Start there and draw lines up to R3'(tip) for toolpath lines to draw blank.
                '     |------------------------|
                '     |
                '     |       /----------\ R2 =(BLANKOD/2 - PITCHTOOD - PERTTOBOT - R1)
                '     |    R1 1'           2'
                '     |     /               \
                '     |    1                 2
                '     |   /|                 |\
                '     |  / |                 | \
                '     | /                    |   10'
                '     |/_ _|_ _ _ _ _ _ _ _ _ _|_\, 3'                       3  ,'
                '     0'   3                      10''                      2' ,'
                '     0
                If blnForDXF = False Then
                    ' Sketch closure over the top as in the 40 to 44 branch: point 6 up to 0.1 *
                    ' Inch above the OD on the Y axis, then back to point 1.
                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = udtToothPoints(6, 0) : .Ys = udtToothPoints(6, 1)
                        .Xe = 0 : .Ye = dblBTPPPitchDiameter + (0.1 * Inch)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX1"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY1"
                        .DimX(1) = (.Ys + .Ye) / 2
                        .DimY(1) = .Xs * 4
                    End With

                    colEnt.Add(New LineCI)
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = 0 : .Ys = dblBTPPPitchDiameter + (0.1 * Inch)
                        .Xe = udtToothPoints(1, 0) : .Ye = udtToothPoints(1, 1)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "GearBeltToothCapX2"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "GearBeltToothCapY2"
                        .DimX(1) = (.Ys + .Ye) / 2
                        .DimY(1) = .Xs * 4
                    End With
                Else

                    Dim dblx2, dbly2 As Double
                    ' Row 6 already holds point 1 with X negated, so this start point equals the
                    ' mirrored point the other two-arc branches compute.
                    dblx2 = udtToothPoints(6, 0)
                    dbly2 = udtToothPoints(6, 1)
                    DrawRoutines.RotatePointDBL(dblx2, dbly2, 0, 0, 360 / intNumberOfTeeth)

                    colEnt.Add(New ArcByCSECI)
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = udtToothPoints(1, 0) : .Ys = udtToothPoints(1, 1)
                        .Xe = dblx2 : .Ye = dbly2
                        .Xc = 0 : .Yc = 0
                        .Direction = -1
                    End With

                End If

            ElseIf Me.Belt_Pitch < 30 Then

                ' Reached for Belt_Pitch 20 to 29. blnIsGoodTranSize picks between the two-arc
                ' tooth and the GetHTDToothPoints profile: HTS_8mm and HTD_8mm need at least 22
                ' teeth, HTS_14mm and HTD_14mm at least 28, and any other pitch here takes the
                ' two-arc tooth. For example HTD_8mm with 20 teeth takes the two-arc tooth and
                ' with 30 teeth the point-table profile.
                Dim blnIsGoodTranSize As Boolean = True
                Dim dblXoffset As Double
                Dim dblBTPPPitchDiameter, dblminor, dblBalloffest, dblTheta, dblBradmaterleft, dblBradmaterup As Double
                Dim udtToothPoints(7, 1) As Double
                Select Case Me.Belt_Pitch
                    Case BeltPitch.HTS_8mm,
                                    BeltPitch.HTD_8mm
                        ' Case Is < 22 clears the flag; 22 teeth or more leave it True, while zero
                        ' or negative counts also clear it.
                        Select Case Me.intNumberOfTeeth
                            Case Is < 22 : blnIsGoodTranSize = False
                        End Select
                    Case BeltPitch.HTS_14mm,
                                    BeltPitch.HTD_14mm
                        Select Case Me.intNumberOfTeeth
                            Case Is < 28 : blnIsGoodTranSize = False
                        End Select
                    Case Else
                        blnIsGoodTranSize = False
                End Select

                ' The two-arc tooth, built exactly as in the 10 to 19 branch.
                If blnIsGoodTranSize = False Then

                    '    |---- R3 - ---|
                    dblXoffset = 0.3 * Me.dblHTSPitch
                    dblBTPPPitchDiameter = Me.dblBlankOD / 2
                    dblminor = dblBTPPPitchDiameter - Me.dblPitchToOD - dblXoffset
                    'tm tip major
                    'bm base hyptoneus Me only applies to 8mm
                    dblBalloffest = ((dblminor ^ 2) - (dblBTPPPitchDiameter ^ 2) + (dblXoffset ^ 2)) / (-2 * dblBTPPPitchDiameter - 2 * dblXoffset)
                    ' Same centre solution as the other two-arc branches: point 0 is dblBalloffest
                    ' right of dblXoffset at Y = dblminor, and point 1 is on the OD circle along
                    ' its ray.
                    dblTheta = Atan((dblXoffset + dblBalloffest) / dblminor)
                    dblBradmaterleft = Sin(dblTheta) * dblBTPPPitchDiameter
                    dblBradmaterup = Cos(dblTheta) * dblBTPPPitchDiameter
                    udtToothPoints(0, 0) = dblXoffset + dblBalloffest
                    udtToothPoints(0, 1) = dblminor
                    udtToothPoints(1, 0) = dblBradmaterleft
                    udtToothPoints(1, 1) = dblBradmaterup
                    udtToothPoints(2, 0) = dblXoffset
                    udtToothPoints(2, 1) = dblminor
                    udtToothPoints(3, 0) = 0
                    udtToothPoints(3, 1) = dblminor
                    udtToothPoints(4, 0) = -udtToothPoints(0, 0)
                    udtToothPoints(4, 1) = udtToothPoints(0, 1)
                    udtToothPoints(5, 0) = -udtToothPoints(2, 0)
                    udtToothPoints(5, 1) = udtToothPoints(2, 1)
                    udtToothPoints(6, 0) = -udtToothPoints(1, 0)
                    udtToothPoints(6, 1) = udtToothPoints(1, 1)
                    udtToothPoints(7, 0) = -udtToothPoints(1, 0)
                    udtToothPoints(7, 1) = udtToothPoints(1, 1)

                    '    | R2 |R1 |

                    'R1 first
                    colEnt.Add(New ArcByCSECI)
                    ' Arc order and partner numbers mirror the other two-arc branches, so the
                    ' Equal partner 2 below again reaches this R1.
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = udtToothPoints(1, 0) : .Ys = udtToothPoints(1, 1)
                        .Xe = udtToothPoints(2, 0) : .Ye = udtToothPoints(2, 1)
                        .Xc = udtToothPoints(0, 0) : .Yc = udtToothPoints(0, 1)
                        .Direction = 1
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(0) = "GearBeltToothR1"
                        .DimX(0) = objDBLine.Ye / 2
                        .DimY(0) = objDBLine.Xe * 2
                    End With

                    ' Next the R2 (symetric)
                    colEnt.Add(New ArcByCSECI)
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = udtToothPoints(2, 0) : .Ys = udtToothPoints(2, 1)
                        .Xe = -udtToothPoints(2, 0) : .Ye = udtToothPoints(2, 1)
                        .Xc = udtToothPoints(3, 0) : .Yc = udtToothPoints(3, 1)
                        .Direction = -1
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(0) = "GearBeltToothR2"
                        .DimX(0) = objDBLine.Ye / 2
                        .DimY(0) = objDBLine.Xe * 2
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(1) = 1
                    End With

                    colEnt.Add(New ArcByCSECI)
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = udtToothPoints(5, 0) : .Ys = udtToothPoints(5, 1)
                        .Xe = udtToothPoints(6, 0) : .Ye = udtToothPoints(6, 1)
                        .Xc = udtToothPoints(4, 0) : .Yc = udtToothPoints(4, 1)
                        .Direction = 1
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(0) = 1
                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(1) = 2
                    End With

                    'Start there and draw lines up to R3'(tip) for toolpath lines to draw blank.
                    '     |------------------------|
                    '     |
                    '     |       /----------\ R2 =(BLANKOD/2 - PITCHTOOD - PERTTOBOT - R1)
                    '     |    R1 1'           2'
                    '     |     /               \
                    '     |    1                 2
                    '     |   /|                 |\
                    '     |  / |                 | \
                    '     | /                    |   10'
                    '     |/_ _|_ _ _ _ _ _ _ _ _ _|_\, 3'                       3  ,'
                    '     0'   3                      10''                      2' ,'
                    '     0
                    If blnForDXF = False Then
                        colEnt.Add(New LineCI)
                        objDBLine = colEnt(colEnt.Count)
                        With objDBLine
                            .Xs = udtToothPoints(6, 0) : .Ys = udtToothPoints(6, 1)
                            .Xe = 0 : .Ye = dblBTPPPitchDiameter + (0.1 * Inch)
                            .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            .DimensionName(0) = "GearBeltToothCapX1"
                            .DimX(0) = .Ye * 2
                            .DimY(0) = (.Xe + .Xs) / 2
                            .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            .DimensionName(1) = "GearBeltToothCapY1"
                            .DimX(1) = (.Ys + .Ye) / 2
                            .DimY(1) = .Xs * 4
                        End With

                        colEnt.Add(New LineCI)
                        objDBLine = colEnt(colEnt.Count)
                        With objDBLine
                            .Xs = 0 : .Ys = dblBTPPPitchDiameter + (0.1 * Inch)
                            .Xe = udtToothPoints(1, 0) : .Ye = udtToothPoints(1, 1)
                            .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            .DimensionName(0) = "GearBeltToothCapX2"
                            .DimX(0) = .Ye * 2
                            .DimY(0) = (.Xe + .Xs) / 2
                            .DimensionOrientation(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                            .DimensionName(1) = "GearBeltToothCapY2"
                            .DimX(1) = (.Ys + .Ye) / 2
                            .DimY(1) = .Xs * 4
                        End With
                    Else

                        Dim dblx2, dbly2 As Double
                        ' Same DXF closure as the other two-arc branches: the mirror of point 1
                        ' rotated by +360/intNumberOfTeeth, joined to point 1 by an arc about the
                        ' origin with Direction -1.
                        dblx2 = -udtToothPoints(1, 0)
                        dbly2 = udtToothPoints(1, 1)
                        DrawRoutines.RotatePointDBL(dblx2, dbly2, 0, 0, 360 / intNumberOfTeeth)

                        colEnt.Add(New ArcByCSECI)
                        objDBArc = colEnt(colEnt.Count)
                        With objDBArc
                            .Xs = udtToothPoints(1, 0) : .Ys = udtToothPoints(1, 1)
                            .Xe = dblx2 : .Ye = dbly2
                            .Xc = 0 : .Yc = 0
                            .Direction = -1
                        End With

                    End If

                Else

                    Dim dblToothPnts2(8, 1) As Double

                    GetHTDToothPoints(Me, dblToothPnts2)

                    '    | R2 |r_1|

                    'Draw the tooth starting with the Rt1X,Rt1Y. It is an arc here. Arc Radius is Rb1.
                    '  Lenght of involute of pressure angle from Rt1X,Rt1Y to radius of Rb1,removed from Rt1X,Rt1Y is the horizontal
                    '  distance to the end of the radius Rb1, giving the XY coordinate where Rb1 ends and the involute starts.
                    'First step is to find the length of involute.
                    'L is length of involute. Rb = radius of base circle. A is the angle Pressure angle from Rt1Y to base, involutewill travel away


                    'These are for the root to root toolpath drawings.
                    'Make the line to the center or Y.
                    colEnt.Add(New LineCI)
                    ' Construction line from the origin to row 0, the R1 centre, restrained
                    ' Horizontal and named Center; it is a reference, not a link in the chain of
                    ' profile entities that follows.
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = 0 : .Ys = 0
                        .Xe = dblToothPnts2(0, 0) : .Ye = dblToothPnts2(0, 1)
                        .Construction = True

                        .Restraint(0) = EntitiesCI.Restraints.Horizontal
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Center"
                    End With
                    colEnt.Add(New ArcByCSECI)
                    ' The chain starts at row 3 and runs 3, 2, 1, 5, 6, 7; the non-DXF lines then
                    ' return to row 3, so the loop closes where it began.
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = dblToothPnts2(3, 0) : .Ys = dblToothPnts2(3, 1)
                        .Xe = dblToothPnts2(2, 0) : .Ye = dblToothPnts2(2, 1)
                        .Xc = dblToothPnts2(4, 0) : .Yc = dblToothPnts2(4, 1)
                        .Direction = -1
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(0) = "GearBeltToothRt1"
                        ' Label positions read this arc's own end point, so they are set after Xe
                        ' and Ye.
                        .DimX(0) = objDBArc.Ye / 2
                        .DimY(0) = objDBArc.Xe * 2

                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionName(1) = "Rt1X"
                        .DimensionPartner(1) = 0

                        .DimensionOrientation(2) = EntitiesCI.DimensionOrient.Vertical
                        .DimensionName(2) = "Rt1Y"
                        .DimensionPartner(2) = 0
                    End With

                    colEnt.Add(New LineCI)
                    ' Line from the end of Rt1 to the start of R1, with Tangent partner 1 naming
                    ' the Rt1 arc just before it.
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = dblToothPnts2(2, 0) : .Ys = dblToothPnts2(2, 1)
                        .Xe = dblToothPnts2(1, 0) : .Ye = dblToothPnts2(1, 1)
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(0) = 1
                    End With

                    colEnt.Add(New ArcByCSECI)
                    ' R1 about row 0 turns with Direction 1, opposite to the Rt1 and Rt2 arcs on
                    ' either side of it.
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = dblToothPnts2(1, 0) : .Ys = dblToothPnts2(1, 1)
                        .Xe = dblToothPnts2(5, 0) : .Ye = dblToothPnts2(5, 1)
                        .Xc = dblToothPnts2(0, 0) : .Yc = dblToothPnts2(0, 1)
                        .Direction = 1

                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(0) = 1

                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(1) = "GearBeltToothR1"
                        .DimensionPartner(1) = 0
                        .DimX(1) = objDBArc.Ye / 2
                        .DimY(1) = objDBArc.Xe * 2

                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionName(1) = "R1X"
                        .DimensionPartner(1) = 0

                        .DimX(1) = objDBArc.Ye / 2
                        .DimY(1) = objDBArc.Xe * 2

                        .DimensionOrientation(2) = EntitiesCI.DimensionOrient.Vertical
                        .DimensionName(2) = "R1Y"
                        .DimensionPartner(2) = 0

                        'Final
                        .DimX(2) = objDBArc.Ye / 2
                        .DimY(2) = objDBArc.Xe * 2
                    End With

                    colEnt.Add(New LineCI)
                    ' Line from the end of R1 to the start of Rt2, tangent to R1.
                    objDBLine = colEnt(colEnt.Count)
                    With objDBLine
                        .Xs = dblToothPnts2(5, 0) : .Ys = dblToothPnts2(5, 1)
                        .Xe = dblToothPnts2(6, 0) : .Ye = dblToothPnts2(6, 1)

                        'Final
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(0) = 1
                    End With

                    ' |R1   | R2

                    colEnt.Add(New ArcByCSECI)
                    ' Rt2 about row 8 ends the profile at row 7.
                    objDBArc = colEnt(colEnt.Count)
                    With objDBArc
                        .Xs = dblToothPnts2(6, 0) : .Ys = dblToothPnts2(6, 1)
                        .Xe = dblToothPnts2(7, 0) : .Ye = dblToothPnts2(7, 1)
                        .Xc = dblToothPnts2(8, 0) : .Yc = dblToothPnts2(8, 1)
                        .Direction = -1
                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Tangent
                        .DimensionPartner(0) = 1

                        .DimensionOrientation(0) = EntitiesCI.DimensionOrient.Diameter
                        .DimensionName(0) = "GearBeltToothRt2"
                        .DimX(0) = objDBArc.Ye / 2
                        .DimY(0) = objDBArc.Xe * 2

                        .DimensionOrientation(1) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionName(1) = "Rt2X"
                        .DimensionPartner(1) = 0
                        .DimX(1) = objDBArc.Ye / 2
                        .DimY(1) = objDBArc.Xe * 2

                        .DimensionOrientation(2) = EntitiesCI.DimensionOrient.Vertical
                        .DimensionName(2) = "Rt2Y"
                        .DimensionPartner(2) = 0
                        .DimX(2) = objDBArc.Ye / 2
                        .DimY(2) = objDBArc.Xe * 2
                    End With

                    If blnForDXF = False Then
                        colEnt.Add(New LineCI)
                        ' Two fixed lines close the sketch through a point on Y = 0: row 7 drops
                        ' at 45 degrees to (x7 - y7, 0), then runs on to row 3. Example: row 7 at
                        ' (5, 40) gives the corner (-35, 0).
                        objDBLine = colEnt(colEnt.Count)
                        With objDBLine
                            .Xs = dblToothPnts2(7, 0) : .Ys = dblToothPnts2(7, 1)
                            .Xe = dblToothPnts2(7, 0) - dblToothPnts2(7, 1) : .Ye = 0
                            .Restraint(0) = EntitiesCI.Restraints.Fixed
                        End With

                        colEnt.Add(New LineCI)
                        objDBLine = colEnt(colEnt.Count)
                        With objDBLine
                            .Xs = dblToothPnts2(7, 0) - dblToothPnts2(7, 1) : .Ys = 0
                            .Xe = dblToothPnts2(3, 0) : .Ye = dblToothPnts2(3, 1)
                            .Restraint(0) = EntitiesCI.Restraints.Fixed
                        End With
                    Else

                        ' For DXF the mirror of row 1 is rotated by -360/intNumberOfTeeth and
                        ' joined to row 1 by an arc about the origin with Direction 1, keeping row
                        ' 1's distance from the origin as the radius.
                        Dim dblx2, dbly2 As Double
                        dblx2 = -dblToothPnts2(1, 0)
                        dbly2 = dblToothPnts2(1, 1)
                        DrawRoutines.RotatePointDBL(dblx2, dbly2, 0, 0, -360 / intNumberOfTeeth)

                        colEnt.Add(New ArcByCSECI)
                        objDBArc = colEnt(colEnt.Count)
                        With objDBArc
                            .Xs = dblToothPnts2(1, 0) : .Ys = dblToothPnts2(1, 1)
                            .Xe = dblx2 : .Ye = dbly2
                            .Xc = 0 : .Yc = 0
                            .Direction = 1
                        End With

                    End If

                End If
            End If

            ' colEnt is empty when Belt_Pitch matched no branch, for example a value above 44 that
            ' is not a PolyChain pitch.
            Return colEnt

        End Get
    End Property

End Class

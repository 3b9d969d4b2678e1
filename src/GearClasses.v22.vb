' Builds the sketch geometry a CAD modelling step needs for a worm: 3D guide curves for sweeping a
' double-enveloping thread, a closed 2D tooth-space profile, and half-section profiles to revolve
' into a cylindrical or double-enveloping worm blank. Each property rebuilds its result on every
' read from dimensional fields of the gear set (pitch diameters, addendum, dedendum, pressure
' angle, lead, lengths), so those fields must be set first. Guide curves come back as point lists
' on a GuideCurveSetCI. Profiles come back as Collections of LineCI and ArcByCSECI whose order
' traces a closed loop, and the revolve profiles also carry restraints and named dimensions.
' Angles are kept in degrees and converted with PI/180 only inside each trig call, and Option
' Strict Off lets untyped Collection items be assigned directly to Double(), LineCI and ArcByCSECI
' variables.
Option Strict Off

Imports System.ComponentModel
Imports System.Math

Partial Public Class WormGearSet : Inherits Materials

    Enum GearSystem

        Axial_System

        Normal_System

    End Enum

    Enum Standards

        ANSI_AGMA_6022_C93

        Fine_Pitch_ASA_B6_9_1956

        Coarse_Pitch_ASA_B6_9_1956

        'European / KHK

        Stub_Involute_20deg

        Coarse_Pitch_Involute_20deg

        Coarse_Pitch_Involute_25deg

        Fine_Pitch_Involute_14deg

        Fine_Pitch_Involute_20deg

        Fine_Pitch_Involute_25deg

        DIN_867

        Custom_Coefficients

    End Enum

    Enum Direction

        Right_Hand

        Left_hand

    End Enum

    Enum Pitches

        Diametral

        Modules

    End Enum

    Enum DIN3972Profiles

        Profile_I

        Profile_II

    End Enum

    Enum TeethToPattern

        All

        First_10

        None

    End Enum

    Enum CutMethod

        Loft

        Cavity

    End Enum

    Enum CreateWormWheel

        Both_models_and_assembly

        Both_models_only

        Worm_only

        Wheel_only

    End Enum

    Enum Enveloping
        Single_Enveloping
        Double_Enveloping
        Non_Enveloping
        Duplex_Worm_Helical
    End Enum

#Region "Properties"

#Region "Worm Geometry Properties"

    ''' <summary>
    ''' Samples the worm and gear rotating together in 10 degree steps of worm rotation and returns
    ''' point lists. Path is the thread centre at the worm pitch radius, GuideCurve1/2 are the two
    ''' tip edges and GuideCurve3/4 are the two root edges. Each list is symmetric about the
    ''' worm-angle-zero point: one half is stored as computed and the other is rotated 180 degrees
    ''' about Y by negating X and Z. Z runs along the worm axis.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property colWormGuideCurvesDoubleEnveloping() As GuideCurveSetCI
        Get
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim colEntities As New Collection
            Dim objGuideCurves As New GuideCurveSetCI
            ' The tip curves are placed 25% beyond the nominal worm addendum.
            Dim dblAddendum As Double = dblAddendumWorm * 1.25
            Dim dblGearRadius As Double = dblPitchDiameter / 2
            Dim dblWormRadius As Double = dblWormPitchDiameter / 2
            Dim intStarts As Short = CShort(intThreads)
            Dim intTeeth As Short = CShort(intNumberOfTeeth)
            Dim dblHalfThickness As Double = dblToothThicknessWorm / 2
            ' The flank slope widens the half thickness at the tip by addendum times tan(pressure
            ' angle), and the next pair of lines narrows it at the root by dedendum times
            ' tan(pressure angle).
            Dim dblOffset As Double = dblAddendum * Tan(dblPressureAngle * (PI / 180))
            Dim dblTipHalfThickness As Double = dblHalfThickness + dblOffset
            dblOffset = dblDedendum * Tan(dblPressureAngle * (PI / 180))
            Dim dblRootHalfThickness As Double = dblHalfThickness - dblOffset
            Dim dblCenter As Double = dblGearRadius + dblWormRadius
            Dim dblTipRadius As Double = dblWormRadius + dblAddendum
            Dim dblRootRadius As Double = dblWormRadius - dblDedendum
            ' Half-span of gear rotation to cover, in degrees. For example, a worm length of 60
            ' and a pitch diameter of 120 give atan(0.5) = 26.57 degrees, times 1.4 = 37.19.
            Dim dblMaxAngle As Double = Atan(dblWormLength / dblPitchDiameter) / (PI / 180) * 1.4
            Dim dblGearCirclePitch As Double = dblGearRadius * (2 * PI) / intTeeth
            Dim dblWormAngle, dblGearAngle, dblEndAngle, dblX, dblY, dblZ, dblRadius As Double
            Dim dblStep As Double = 10
            Dim dblStartAngle As Double = 0
            Dim colCenter As New Collection
            Dim colTip1 As New Collection
            Dim colTip2 As New Collection
            Dim colRoot1 As New Collection
            Dim colRoot2 As New Collection
            ' intHand is +1 or -1 and multiplies every X so a left-hand worm is the mirror image
            ' of a right-hand one.
            Dim intHand As Short = 1
            If Direction_Gear = WormGearSet.Direction.Left_hand Then intHand = -1
            Dim intIndex, intSegments As Short

            ' The gear turns starts/teeth degrees per worm degree. The test runs before each pass
            ' on the previous pass's angle, so the last point stored is the first one past
            ' dblMaxAngle. With 1 start, 30 teeth and a limit of 37.19, points are stored for worm
            ' angles 0 to 1120 (gear angle 37.33), and the loop then exits.
            Do Until dblGearAngle > dblMaxAngle
                dblGearAngle = dblStartAngle + dblWormAngle * intStarts / intTeeth
                ' A point on the gear pitch circle that has turned through dblGearAngle lies
                ' gearRadius*(1 - cos) farther from the worm axis than the throat point at zero.
                dblRadius = dblWormRadius + (dblGearRadius - Cos(dblGearAngle * (PI / 180)) * dblGearRadius)
                dblX = Sin(dblWormAngle * (PI / 180)) * dblRadius * intHand
                dblY = -Cos(dblWormAngle * (PI / 180)) * dblRadius
                dblZ = Sin(dblGearAngle * (PI / 180)) * dblGearRadius
                colCenter.Add(New Double() {dblX, dblY, dblZ})
                dblWormAngle += dblStep
            Loop
            ' dblEndAngle is the worm angle of the last point stored (1120 in the example), so
            ' intSegments is 112 and each collection below holds intSegments + 1 points.
            dblEndAngle = dblWormAngle - dblStep
            intSegments = CShort(dblEndAngle / dblStep)

            ' Collections are 1-based, and index i holds worm angle (i - 1) * 10. The reversed
            ' half stops at index 2 because the mirrored half starts at index 1, which is the zero
            ' point; the joined curve therefore contains that point once. Index intSegments + 1 is
            ' never used, so the example's curve spans gear angles of plus and minus 37.0.
            For intIndex = intSegments To 2 Step -1
                Dim dblPoint As Double() = colCenter(intIndex)
                objGuideCurves.Path.Add(New Double() {dblPoint(0), dblPoint(1), dblPoint(2)}, , 1)
            Next
            For intIndex = 1 To intSegments
                Dim dblPoint As Double() = colCenter(intIndex)
                objGuideCurves.Path.Add(New Double() {-dblPoint(0), dblPoint(1), -dblPoint(2)}, , 1)
            Next

            ' The tip edges start at a gear angle offset by the tip half thickness, seen as an
            ' angle from the gear centre. Tip1 uses the positive offset and Tip2 the negative one.
            dblStartAngle = Atan(dblTipHalfThickness / (dblGearRadius - dblDedendum)) / (PI / 180)
            For dblWormAngle = 0 To dblEndAngle Step dblStep
                dblGearAngle = dblStartAngle + dblWormAngle * intStarts / intTeeth
                ' The tip edge is an arc of radius (centre distance - tip radius) about the gear
                ' centre. As for the path, its distance from the worm axis grows by that radius
                ' times (1 - cos), and Z is that radius times sin.
                dblRadius = dblTipRadius + (dblCenter - dblTipRadius - Cos(dblGearAngle * (PI / 180)) * (dblCenter - dblTipRadius))
                dblX = Sin(dblWormAngle * (PI / 180)) * dblRadius * intHand
                dblY = -Cos(dblWormAngle * (PI / 180)) * dblRadius
                dblZ = Sin(dblGearAngle * (PI / 180)) * (dblCenter - dblTipRadius)
                colTip1.Add(New Double() {dblX, dblY, dblZ})
            Next

            dblStartAngle = Atan(-dblTipHalfThickness / (dblGearRadius - dblDedendum)) / (PI / 180)
            For dblWormAngle = 0 To dblEndAngle Step dblStep
                dblGearAngle = dblStartAngle + dblWormAngle * intStarts / intTeeth
                dblRadius = dblTipRadius + (dblCenter - dblTipRadius - Cos(dblGearAngle * (PI / 180)) * (dblCenter - dblTipRadius))
                dblX = Sin(dblWormAngle * (PI / 180)) * dblRadius * intHand
                dblY = -Cos(dblWormAngle * (PI / 180)) * dblRadius
                dblZ = Sin(dblGearAngle * (PI / 180)) * (dblCenter - dblTipRadius)
                colTip2.Add(New Double() {dblX, dblY, dblZ})
            Next

            ' At worm angle 0, Tip1 and Tip2 differ only in the sign of Z (X is 0). Mirroring
            ' Tip2's first point therefore gives Tip1's first point, which is why Tip1 is reversed
            ' only down to index 2 before Tip2 is appended mirrored.
            For intIndex = intSegments To 2 Step -1
                Dim dblPoint As Double() = colTip1(intIndex)
                objGuideCurves.GuideCurve1.Add(New Double() {dblPoint(0), dblPoint(1), dblPoint(2)}, , 1)
            Next
            For intIndex = 1 To intSegments
                Dim dblPoint As Double() = colTip2(intIndex)
                objGuideCurves.GuideCurve1.Add(New Double() {-dblPoint(0), dblPoint(1), -dblPoint(2)}, , 1)
            Next

            ' GuideCurve2 is built the same way with the roles swapped: Tip2 is reversed and Tip1
            ' is appended mirrored, giving the opposite tip edge.
            For intIndex = intSegments To 2 Step -1
                Dim dblPoint As Double() = colTip2(intIndex)
                objGuideCurves.GuideCurve2.Add(New Double() {dblPoint(0), dblPoint(1), dblPoint(2)}, , 1)
            Next
            For intIndex = 1 To intSegments
                Dim dblPoint As Double() = colTip1(intIndex)
                objGuideCurves.GuideCurve2.Add(New Double() {-dblPoint(0), dblPoint(1), -dblPoint(2)}, , 1)
            Next

            ' The root edges use the root half thickness and an arc of radius (centre distance -
            ' root radius) about the gear centre. They are otherwise identical to the tip edges.
            dblStartAngle = Atan(dblRootHalfThickness / (dblGearRadius + dblAddendum)) / (PI / 180)
            For dblWormAngle = 0 To dblEndAngle Step dblStep
                dblGearAngle = dblStartAngle + dblWormAngle * intStarts / intTeeth
                dblRadius = dblRootRadius + (dblCenter - dblRootRadius - Cos(dblGearAngle * (PI / 180)) * (dblCenter - dblRootRadius))
                dblX = Sin(dblWormAngle * (PI / 180)) * dblRadius * intHand
                dblY = -Cos(dblWormAngle * (PI / 180)) * dblRadius
                dblZ = Sin(dblGearAngle * (PI / 180)) * (dblCenter - dblRootRadius)
                colRoot1.Add(New Double() {dblX, dblY, dblZ})
            Next

            dblStartAngle = Atan(-dblRootHalfThickness / (dblGearRadius + dblAddendum)) / (PI / 180)
            For dblWormAngle = 0 To dblEndAngle Step dblStep
                dblGearAngle = dblStartAngle + dblWormAngle * intStarts / intTeeth
                dblRadius = dblRootRadius + (dblCenter - dblRootRadius - Cos(dblGearAngle * (PI / 180)) * (dblCenter - dblRootRadius))
                dblX = Sin(dblWormAngle * (PI / 180)) * dblRadius * intHand
                dblY = -Cos(dblWormAngle * (PI / 180)) * dblRadius
                dblZ = Sin(dblGearAngle * (PI / 180)) * (dblCenter - dblRootRadius)
                colRoot2.Add(New Double() {dblX, dblY, dblZ})
            Next

            ' GuideCurve3 and GuideCurve4 pair the root samples the same way GuideCurve1 and
            ' GuideCurve2 pair the tip samples.
            For intIndex = intSegments To 2 Step -1
                Dim dblPoint As Double() = colRoot1(intIndex)
                objGuideCurves.GuideCurve3.Add(New Double() {dblPoint(0), dblPoint(1), dblPoint(2)}, , 1)
            Next
            For intIndex = 1 To intSegments
                Dim dblPoint As Double() = colRoot2(intIndex)
                objGuideCurves.GuideCurve3.Add(New Double() {-dblPoint(0), dblPoint(1), -dblPoint(2)}, , 1)
            Next

            For intIndex = intSegments To 2 Step -1
                Dim dblPoint As Double() = colRoot2(intIndex)
                objGuideCurves.GuideCurve4.Add(New Double() {dblPoint(0), dblPoint(1), dblPoint(2)}, , 1)
            Next
            For intIndex = 1 To intSegments
                Dim dblPoint As Double() = colRoot1(intIndex)
                objGuideCurves.GuideCurve4.Add(New Double() {-dblPoint(0), dblPoint(1), -dblPoint(2)}, , 1)
            Next

            Return objGuideCurves
        End Get
    End Property

    ''' <summary>
    ''' Returns the closed outline of one tooth space in a plane: X is the distance from the worm
    ''' axis and Y is the axial position. The entities run in this order: flank line, root fillet
    ''' arc, root line, second fillet arc, second flank line, then the tip line that closes the
    ''' loop. With blnForCAD the tip is pushed to 1.25 times the addendum and the outline is moved
    ''' along the axis by whole leads.
    ''' </summary>
    ReadOnly Property colWormToothEntities(ByVal blnForCAD As Boolean) As Collection
        Get
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim colEntities As New Collection
            Dim dblProfileX(3) As Double
            Dim dblProfileY(3) As Double
            Dim dblFilletAngle, dblFillet, dblFactor As Double
            Dim dblFilletX(6) As Double
            Dim dblFilletY(6) As Double
            Dim dblRootRadius As Double = dblWormPitchDiameter / 2 - dblDedendumWorm
            Dim dblAngle As Double = dblPressureAngle
            Dim dblTanAngle As Double = Tan(dblAngle * (PI / 180))
            ' Half the gap at the pitch line is (circular pitch - worm tooth thickness)/2. The
            ' flank slope narrows it by dedendum*tan(pressure angle) at the root and widens it by
            ' addendum*tan(pressure angle) at the tip.
            Dim dblRootHalfSpace As Double = (dblCirclePitch - dblToothThicknessWorm) / 2 - dblDedendumWorm * dblTanAngle
            Dim dblTipHalfSpace As Double
            If blnForCAD Then dblTipHalfSpace = (dblCirclePitch - dblToothThicknessWorm) / 2 + dblAddendumWorm * dblTanAngle * 1.25 Else dblTipHalfSpace = (dblCirclePitch - dblToothThicknessWorm) / 2 + dblAddendumWorm * dblTanAngle
            Dim dblShift As Double
            ' CShort rounds to the nearest whole number, so intLeads is at least half the worm
            ' length divided by the lead, plus 0.5. For example, a length of 50 and a lead of
            ' 6.283 give 4.98, which rounds to 5 and a shift of 31.4. The shift is a whole number
            ' of leads, which leaves the helical phase unchanged, and it puts the outline at least
            ' half a lead beyond the worm's end.
            If blnForCAD Then
                Dim intLeads As Short = CShort(dblWormLength / 2 / dblWormLead + 1)
                dblShift = intLeads * dblWormLead
            Else
                dblShift = 0
            End If
            If blnForCAD Then dblProfileX(0) = dblWormPitchDiameter / 2 + dblAddendumWorm * 1.25 Else dblProfileX(0) = dblWormPitchDiameter / 2 + dblAddendumWorm
            dblProfileX(1) = dblProfileX(0)
            dblProfileX(2) = dblRootRadius
            dblProfileX(3) = dblProfileX(2)
            ' Corners are 0 = tip on +Y, 1 = tip on -Y, 2 = root on -Y, 3 = root on +Y, all offset
            ' by dblShift.
            dblProfileY(0) = dblTipHalfSpace + dblShift
            dblProfileY(1) = -dblTipHalfSpace + dblShift
            dblProfileY(2) = -dblRootHalfSpace + dblShift
            dblProfileY(3) = dblRootHalfSpace + dblShift

            ' Half the angle set by the pressure angle. Its tangent times the fillet radius gives
            ' how far each fillet centre sits along the root line from its root corner.
            dblFilletAngle = (90 - dblAngle) / 2 * (PI / 180)
            ' Tries the full fillet radius first, then 90%, 80% and so on. It stops at the first
            ' size where the two fillets' root tangent points (indexes 3 and 4) do not cross. If
            ' no size fits, the values from the smallest factor tried are kept. Indexes 1 and 4
            ' are fillet centres, indexes 2 and 6 are flank tangent points, and indexes 3 and 5
            ' are root tangent points.
            For dblFactor = 1 To 0.1 Step -0.1
                dblFillet = dblFilletRadius * dblFactor
                dblFilletY(1) = dblProfileY(2) + Tan(dblFilletAngle) * dblFillet
                dblFilletY(2) = dblFilletY(1) - Cos(dblAngle * (PI / 180)) * dblFillet
                dblFilletY(3) = dblFilletY(1)
                ' Each centre sits one fillet radius above the root radius, so the arc touches the
                ' root line at dblProfileX(2). The flank tangent point is the centre moved back by
                ' the radius along the direction (sin, cos) of the pressure angle.
                dblFilletX(1) = dblProfileX(2) + dblFillet
                dblFilletX(2) = dblFilletX(1) - Sin(dblAngle * (PI / 180)) * dblFillet
                dblFilletX(3) = dblProfileX(2)
                dblFilletY(4) = dblProfileY(3) - Tan(dblFilletAngle) * dblFillet
                dblFilletY(6) = dblFilletY(4) + Cos(dblAngle * (PI / 180)) * dblFillet
                dblFilletY(5) = dblFilletY(4)
                dblFilletX(4) = dblProfileX(3) + dblFillet
                dblFilletX(6) = dblFilletX(4) - Sin(dblAngle * (PI / 180)) * dblFillet
                dblFilletX(5) = dblProfileX(3)
                If dblFilletY(3) < dblFilletY(4) Then Exit For
            Next

            ' Every Y is written negated, so the outline and any shift land on the -Y side. Each
            ' entity's end point is the next entity's start point.
            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblProfileX(1)
            objLine.Ys = -dblProfileY(1)
            objLine.Xe = dblFilletX(2)
            objLine.Ye = -dblFilletY(2)

            colEntities.Add(New ArcByCSECI)
            objArc = colEntities(colEntities.Count)
            objArc.Xs = dblFilletX(2)
            objArc.Ys = -dblFilletY(2)
            objArc.Xe = dblFilletX(3)
            objArc.Ye = -dblFilletY(3)
            objArc.Xc = dblFilletX(1)
            objArc.Yc = -dblFilletY(1)
            objArc.Direction = 1

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblFilletX(3)
            objLine.Ys = -dblFilletY(3)
            objLine.Xe = dblFilletX(5)
            objLine.Ye = -dblFilletY(5)

            colEntities.Add(New ArcByCSECI)
            objArc = colEntities(colEntities.Count)
            objArc.Xs = dblFilletX(5)
            objArc.Ys = -dblFilletY(5)
            objArc.Xe = dblFilletX(6)
            objArc.Ye = -dblFilletY(6)
            objArc.Xc = dblFilletX(4)
            objArc.Yc = -dblFilletY(4)
            objArc.Direction = 1

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblFilletX(6)
            objLine.Ys = -dblFilletY(6)
            objLine.Xe = dblProfileX(0)
            objLine.Ye = -dblProfileY(0)

            ' The tip line runs from corner 0 to corner 1 and closes the loop back to the first
            ' line's start.
            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblProfileX(0)
            objLine.Ys = -dblProfileY(0)
            objLine.Xe = dblProfileX(1)
            objLine.Ye = -dblProfileY(1)

            Return colEntities
        End Get
    End Property

    ''' <summary>
    ''' Half-section of the double-enveloping worm blank for revolving about the X axis: end face,
    ''' chamfer, concave throat arc, mirrored chamfer, other end face, and a line on the axis. Point
    ''' 5 at (0, centre distance) is the gear axis, and it is used as the arc centre, so the throat
    ''' follows the gear.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property colRevolveWormDoubleEnveloping() As Collection
        Get
            Dim sngInch As Single = Inch
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim colEntities As New Collection
            Dim dblPoints(5, 1) As Double
            dblPoints(0, 0) = 0
            dblPoints(0, 1) = 0
            dblPoints(1, 0) = dblWormLength / 2
            dblPoints(1, 1) = 0
            dblPoints(2, 0) = dblWormLength / 2
            ' The chamfer is measured from dblWormODatChamfer, the diameter where the throat arc
            ' meets the chamfer, not from the throat diameter.
            dblPoints(2, 1) = dblWormODatChamfer / 2 - dblWormChamferDoubleEnveloping
            dblPoints(3, 0) = dblWormLength / 2 - dblWormChamferDoubleEnveloping
            dblPoints(3, 1) = dblWormODatChamfer / 2
            dblPoints(4, 0) = 0
            dblPoints(4, 1) = dblWormOD / 2
            dblPoints(5, 0) = 0
            dblPoints(5, 1) = dblCenterDistance

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblPoints(1, 0)
            objLine.Ys = dblPoints(1, 1)
            objLine.Xe = dblPoints(2, 0)
            objLine.Ye = dblPoints(2, 1)
            ' The end face is restrained vertical and gets the horizontal dimension "Side1". The
            ' DimX/DimY values place the dimension text at scaled end-point coordinates, and the
            ' other entities use the same pattern.
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            objLine(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionPartner(0) = 0
            objLine.DimensionName(0) = "Side1"
            objLine.DimX(0) = objLine.Xe * 2
            objLine.DimY(0) = objLine.Ye * 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblPoints(2, 0)
            objLine.Ys = dblPoints(2, 1)
            objLine.Xe = dblPoints(3, 0)
            objLine.Ye = dblPoints(3, 1)
            ' The default indexed property sets the orientation of each dimension slot. Here the
            ' chamfer gets free horizontal and vertical lengths named "ChamferX" and "ChamferY".
            objLine(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            objLine.DimensionName(0) = "ChamferX"
            objLine.DimX(0) = objLine.Xs / 2
            objLine.DimY(0) = objLine.Ys / 2
            objLine(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            objLine.DimensionName(1) = "ChamferY"
            objLine.DimX(1) = objLine.Xs / 2
            objLine.DimY(1) = objLine.Ys / 2

            ' The arc runs from the chamfer end at +X to its mirror at -X, with Direction -1. Its
            ' radius is the distance from point 3 to the gear axis.
            colEntities.Add(New ArcByCSECI)
            objArc = colEntities(colEntities.Count)
            objArc.Xs = dblPoints(3, 0)
            objArc.Ys = dblPoints(3, 1)
            objArc.Xe = -dblPoints(3, 0)
            objArc.Ye = dblPoints(3, 1)
            objArc.Xc = dblPoints(5, 0)
            objArc.Yc = dblPoints(5, 1)
            objArc.Direction = -1

            ' The mirrored chamfer is tied by Equal and Perpendicular dimensions to the entity
            ' indexed 2, not by its own named values.
            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = -dblPoints(3, 0)
            objLine.Ys = dblPoints(3, 1)
            objLine.Xe = -dblPoints(2, 0)
            objLine.Ye = dblPoints(2, 1)
            objLine(0) = EntitiesCI.DimensionOrient.Equal
            objLine.DimensionPartner(0) = 2
            objLine.DimX(0) = objLine.Xs / 2
            objLine.DimY(0) = objLine.Ys / 2
            objLine(1) = EntitiesCI.DimensionOrient.Perpendicular
            objLine.DimensionPartner(1) = 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = -dblPoints(2, 0)
            objLine.Ys = dblPoints(2, 1)
            objLine.Xe = -dblPoints(1, 0)
            objLine.Ye = dblPoints(1, 1)
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            objLine(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionPartner(0) = 4
            objLine.DimensionName(0) = "WormLength"
            objLine.DimX(0) = objLine.Xs * 2
            objLine.DimY(0) = objLine.Ye / 2

            ' The closing line lies on the revolve axis and is restrained Fixed.
            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = -dblPoints(1, 0)
            objLine.Ys = dblPoints(1, 1)
            objLine.Xe = dblPoints(1, 0)
            objLine.Ye = dblPoints(1, 1)
            objLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            Return colEntities
        End Get
    End Property

    ''' <summary>
    ''' Half-section of a plain cylindrical worm for revolving about the X axis. It matches the
    ''' double-enveloping version except that a straight line at the outside radius replaces the
    ''' throat arc, and the chamfer is measured from dblWormOD with dblChamfer.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property colRevolveWorm() As Collection
        Get
            Dim sngInch As Single = Inch
            Dim objLine As New LineCI
            Dim objArc As New ArcByCSECI
            Dim colEntities As New Collection
            Dim dblPoints(4, 1) As Double
            dblPoints(0, 0) = 0
            dblPoints(0, 1) = 0
            dblPoints(1, 0) = dblWormLength / 2
            dblPoints(1, 1) = 0
            dblPoints(2, 0) = dblWormLength / 2
            dblPoints(2, 1) = dblWormOD / 2 - dblChamfer
            dblPoints(3, 0) = dblWormLength / 2 - dblChamfer
            dblPoints(3, 1) = dblWormOD / 2
            dblPoints(4, 0) = 0
            dblPoints(4, 1) = dblWormOD / 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblPoints(1, 0)
            objLine.Ys = dblPoints(1, 1)
            objLine.Xe = dblPoints(2, 0)
            objLine.Ye = dblPoints(2, 1)
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            objLine(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionPartner(0) = 0
            objLine.DimensionName(0) = "Side1"
            objLine.DimX(0) = objLine.Xe * 2
            objLine.DimY(0) = objLine.Ye * 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblPoints(2, 0)
            objLine.Ys = dblPoints(2, 1)
            objLine.Xe = dblPoints(3, 0)
            objLine.Ye = dblPoints(3, 1)
            objLine(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            objLine.DimensionName(0) = "ChamferX"
            objLine.DimX(0) = objLine.Xs / 2
            objLine.DimY(0) = objLine.Ys / 2
            objLine(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            objLine.DimensionName(1) = "ChamferY"
            objLine.DimX(1) = objLine.Xs / 2
            objLine.DimY(1) = objLine.Ys / 2

            ' The top edge is dimensioned vertically as "OutsideDiameter" with partner -1. This is
            ' the only line of this profile whose length changes with the diameter.
            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = dblPoints(3, 0)
            objLine.Ys = dblPoints(3, 1)
            objLine.Xe = -dblPoints(3, 0)
            objLine.Ye = dblPoints(3, 1)
            objLine(0) = EntitiesCI.DimensionOrient.Vertical
            objLine.DimensionPartner(0) = -1
            objLine.DimensionName(0) = "OutsideDiameter"
            objLine.DimX(0) = objLine.Xs * 2
            objLine.DimY(0) = objLine.Ye / 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = -dblPoints(3, 0)
            objLine.Ys = dblPoints(3, 1)
            objLine.Xe = -dblPoints(2, 0)
            objLine.Ye = dblPoints(2, 1)
            objLine(0) = EntitiesCI.DimensionOrient.Equal
            objLine.DimensionPartner(0) = 2
            objLine.DimX(0) = objLine.Xs / 2
            objLine.DimY(0) = objLine.Ys / 2
            objLine(1) = EntitiesCI.DimensionOrient.Perpendicular
            objLine.DimensionPartner(1) = 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = -dblPoints(2, 0)
            objLine.Ys = dblPoints(2, 1)
            objLine.Xe = -dblPoints(1, 0)
            objLine.Ye = dblPoints(1, 1)
            objLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            objLine(0) = EntitiesCI.DimensionOrient.Horizontal
            objLine.DimensionPartner(0) = 4
            objLine.DimensionName(0) = "WormLength"
            objLine.DimX(0) = objLine.Xs * 2
            objLine.DimY(0) = objLine.Ye / 2

            colEntities.Add(New LineCI)
            objLine = colEntities(colEntities.Count)
            objLine.Xs = -dblPoints(1, 0)
            objLine.Ys = dblPoints(1, 1)
            objLine.Xe = dblPoints(1, 0)
            objLine.Ye = dblPoints(1, 1)
            objLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            Return colEntities
        End Get
    End Property

#End Region

#End Region

End Class

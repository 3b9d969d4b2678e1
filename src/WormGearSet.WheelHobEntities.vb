' Builds the sketch geometry for modelling a worm gear set. It produces a wheel tooth outline from
' the stored tooth points, closed hob tooth profiles made of lines and fillet arcs, and
' three-dimensional guide-curve point sets for sweeping double-enveloping and duplex worms. Every
' member reads the dimensions held in the shared WormGearSet state, such as pitch diameters,
' addendum, dedendum, pressure angle, lead and hand, and returns newly built LineCI, ArcByCSECI,
' SplineCI or GuideCurveSetCI objects. colWormHobbEntitiesDoubleEnveloping only wraps the result
' of colWormGuideCurvesDoubleEnvelopingHOB. colWormGuideCurvesDuplex briefly changes dblModule and
' dblWormPitchDiameter while it gathers values, and sets the module back before it builds its
' curves.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class WormGearSet
    Inherits Materials

#Region "Properties"

#Region "Wheel/Gear Get"

    '*****************************************************************************************************
    '* Name: colWheelToothEntities
    '* Description:
    '*      Displays the wheel tooth data for a specific number of teeth
    '*
    '* Parameters:
    '*      Angle:: Rotation of the gear about its center (onad)
    '*      blnForCAD:: Display the actual tooth using the PD (False) or a generic one for CAD systems (True)
    '*****************************************************************************************************
    Public ReadOnly Property colWheelToothEntities(ByVal Angle As Single, ByVal blnForCAD As Boolean) As Collection
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim mySpline As New SplineCI
            Dim myWheel As New Collection
            ' myDB is read as interleaved X,Y pairs, with X at even indices and Y at odd ones; the
            ' result array has the same length, so an even length is assumed for every pair to be
            ' copied.
            Dim myWarp() As Double = myDB
            Dim myWheelWarp(myWarp.Length - 1) As Double
            Dim index As Short
            Dim intDirection As Short = 1
            If Direction_Gear = WormGearSet.Direction.Left_hand Then
                intDirection = -1
            End If
            Dim offsetY As Double

            'Rotate the wheel tooth by 90 degrees
            For index = 0 To myWarp.Length - 2 Step 2
                ' Exchanging each pair's X and Y must happen before the offsets below, which rely
                ' on the swapped layout where the odd indices now hold the former X values.
                myWheelWarp(index) = myWarp(index + 1)
                myWheelWarp(index + 1) = myWarp(index)
            Next

            'Displace the tooth in the +Y direction so that the pitch diameter
            'is coincident with the X axis
            offsetY = (dblPitchDiameter + dblWormPitchDiameter) / 2 + dblAddendumModificationWheel + dblAddendumModificationWorm
            ' Example: pitch diameters 40 and 20 with no addendum modification give offsetY = 30,
            ' so a point at Y = 32 moves to Y = 2.
            For index = 1 To myWarp.Length - 1 Step 2
                myWheelWarp(index) = myWheelWarp(index) - offsetY
            Next

            'Displace the tooth in the -X direction by an 1/4 of the lead will simulate an Onandly shift
            If blnForCAD Then
                ' offsetY is reused here as an X shift: for CAD output it is a quarter of the worm
                ' lead, e.g. lead 8 gives 2, so X drops by 2 for a right-hand set and rises by 2
                ' for a left-hand set through intDirection.
                offsetY = dblWormLead / 4
            Else
                offsetY = 0
            End If
            For index = 0 To myWarp.Length - 1 Step 2
                myWheelWarp(index) = myWheelWarp(index) - offsetY * intDirection
            Next

            'Add the warped tooth spline to the collection
            myWheel.Add(New SplineCI)
            ' Collection indices start at 1, so Count fetches the entity just added.
            mySpline = myWheel(myWheel.Count)
            mySpline.DB = myWheelWarp
            mySpline.Construction = False
            mySpline.Is2d = True
            mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed

            'Generate tip line
            index = myWheelWarp.Length - 1
            myWheel.Add(New LineCI)
            myLine = myWheel(myWheel.Count)
            myLine.Xs = myWheelWarp(0)
            myLine.Ys = myWheelWarp(1)
            ' The two lines meet at an apex midway in X between the profile's end points and 1.5
            ' addenda above the first point's Y, closing the open spline; e.g. ends (-3, 1) and
            ' (3, 1) with addendum 2 give an apex at (0, 4).
            myLine.Xe = (myWheelWarp(0) + myWheelWarp(index - 1)) / 2
            myLine.Ye = myWheelWarp(1) + dblAddendumGear * 1.5
            myLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            'Tip End Cap
            myWheel.Add(New LineCI)
            myLine = myWheel(myWheel.Count)
            ' Starts exactly where the previous line ended, so the spline and both lines form one
            ' closed loop.
            myLine.Xs = (myWheelWarp(0) + myWheelWarp(index - 1)) / 2
            myLine.Ys = myWheelWarp(1) + dblAddendumGear * 1.5
            myLine.Xe = myWheelWarp(index - 1)
            myLine.Ye = myWheelWarp(index)
            myLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            Return myWheel
        End Get
    End Property

#End Region


#Region "Hob Get"

    <Browsable(False)>
    Public ReadOnly Property colWormHobbEntitiesDoubleEnveloping() As Collection

        Get
            ' Returns a one-item Collection holding the guide-curve set, which
            ' colWormGuideCurvesDoubleEnvelopingHOB rebuilds on every read.
            Dim myCol As New Collection
            Dim GuideCurveSet As GuideCurveSetCI
            GuideCurveSet = colWormGuideCurvesDoubleEnvelopingHOB

            myCol.Add(GuideCurveSet)
            Return myCol
        End Get
    End Property

    '*****************************************************************************************************
    '* Name: colWormHobbEntitiesRev2023
    '* Description:
    '*      Displays the data that when rotating about the center of the woprm will generate an 
    '*      ACME worm.
    '*      This geometry is exactly as the old program however has the addition ofthe center offset for
    '*      hub & web production HOBs.
    '*      The gear types that were added for the 2023 Release were HTD & GT
    '* Parameters:
    '*      AngleDeg:: Rotation of the gear about its center (onad)
    '*      myDrop:: Amount of tooth thickness increase on worm that is removed by this casl
    '*      myCenterOffset:: Displacement of the tooth from the center for hub & web production HOBs
    '*****************************************************************************************************

    Public Function colWormHobbEntitiesRev2023(ByVal AngleDeg As Single, ByVal myDrop As Double, ByVal myCenterOffset As Single) As Collection
        Dim myLine As New LineCI
        Dim myArc As New ArcByCSECI
        Dim myHob As New Collection
        Dim x(3) As Double
        Dim y(3) As Double
        Dim angle As Double
        Dim r As Double
        Dim xx(6) As Double
        Dim yy(6) As Double
        Dim vSlope As Double
        Dim vRoot As Double
        Dim vYToothTop As Double
        Dim vYToothBottom As Double

        ' X is radial from the worm axis and Y is axial; vSlope converts a radial depth into the
        ' axial shift of the flank at the pressure angle.
        vSlope = Tan(dblPressureAngle * (PI / 180))
        vRoot = dblDedendumGear * vSlope
        ' The half tooth space at the pitch line, (pitch - thickness)/2, is narrowed by the
        ' dedendum's flank run to give the half-width at x(2), and widened by 1.25 addenda of run
        ' to give the half-width at x(0), both widened by myDrop. Example: pitch 6.2832, thickness
        ' 3.1416, 20 degrees, dedendum 2.5, addendum 2 and no drop give bottom 0.661 and top
        ' 2.481.
        vYToothBottom = ((dblCirclePitch - dblToothThicknessGear) / 2) - vRoot + myDrop
        vRoot = dblAddendumGear * vSlope * 1.25
        vYToothTop = ((dblCirclePitch - dblToothThicknessGear) / 2) + vRoot + myDrop

        ' x(0)/x(1) lie 1.25 addenda inside the worm pitch radius and x(2)/x(3) one dedendum
        ' outside it, so (x0, ±top) and (x2, ±bottom) are the corners of a trapezoid symmetric
        ' about Y = 0.
        x(0) = dblWormPitchDiameter / 2 - dblAddendumGear * 1.25
        x(1) = x(0)
        x(2) = dblWormPitchDiameter / 2 + dblDedendumGear
        x(3) = x(2)
        y(0) = vYToothTop
        y(1) = -vYToothTop
        y(2) = -vYToothBottom
        y(3) = vYToothBottom
        ' angle, half of (90 - pressure angle) degrees, and r, 0.3 addenda, place the fillet
        ' centre so the arc touches both the flank and the line x = x(2).
        angle = (90 - dblPressureAngle) / 2 * (PI / 180)
        r = dblAddendumGear * 0.3

        'Tip area
        yy(1) = y(2) + Tan(angle) * r
        ' Continuing the example with r 0.6 and angle 35 degrees: yy1 = -0.661 + 0.420 = -0.241,
        ' and the flank tangent point has yy2 = -0.241 - 0.564 = -0.805 at xx2 = x2 - 0.395. That
        ' point lies on the flank line, since 0.661 + 0.395 * tan 20 = 0.805.
        yy(2) = yy(1) - Cos(dblPressureAngle * (PI / 180)) * r
        yy(3) = yy(1)
        xx(1) = x(2) - r
        xx(2) = xx(1) + Sin(dblPressureAngle * (PI / 180)) * r
        xx(3) = x(2)
        yy(4) = -yy(1)
        yy(6) = -yy(2)
        yy(5) = -yy(3)
        xx(4) = xx(1)
        xx(6) = xx(2)
        xx(5) = xx(3)

        'Negate and offset for centerline offset of production HOBs
        For i As Short = 0 To 3
            x(i) = -x(i)
            y(i) = y(i) + myCenterOffset
        Next i

        For i As Short = 1 To 6
            xx(i) = -xx(i)
            yy(i) = yy(i) + myCenterOffset
        Next i

        ' Six entities trace one closed loop: from the base corner along the lower flank, then a
        ' fillet, the tip flat, a second fillet, the upper flank back to (x0, y0), and finally the
        ' base line back to the start.
        myHob.Add(New LineCI)
        myLine = myHob(myHob.Count)
        myLine.Xs = x(1)
        myLine.Ys = y(1)
        myLine.Xe = xx(2)
        myLine.Ye = yy(2)

        myHob.Add(New ArcByCSECI)
        myArc = myHob(myHob.Count)
        myArc.Xs = xx(2)
        myArc.Ys = yy(2)
        myArc.Xe = xx(3)
        myArc.Ye = yy(3)
        myArc.Xc = xx(1)
        myArc.Yc = yy(1)
        ' Direction is -1 here, while colWormHobbEntities, which keeps X positive, uses 1 for the
        ' same arcs.
        myArc.Direction = -1

        myHob.Add(New LineCI)
        myLine = myHob(myHob.Count)
        myLine.Xs = xx(3)
        myLine.Ys = yy(3)
        myLine.Xe = xx(5)
        myLine.Ye = yy(5)

        myHob.Add(New ArcByCSECI)
        myArc = myHob(myHob.Count)
        myArc.Xs = xx(5)
        myArc.Ys = yy(5)
        myArc.Xe = xx(6)
        myArc.Ye = yy(6)
        myArc.Xc = xx(4)
        myArc.Yc = yy(4)
        myArc.Direction = -1

        myHob.Add(New LineCI)
        myLine = myHob(myHob.Count)
        myLine.Xs = xx(6)
        myLine.Ys = yy(6)
        myLine.Xe = x(0)
        myLine.Ye = y(0)

        myHob.Add(New LineCI)
        myLine = myHob(myHob.Count)
        myLine.Xs = x(0)
        myLine.Ys = y(0)
        myLine.Xe = x(1)
        myLine.Ye = y(1)

        Return myHob
    End Function

    '*****************************************************************************************************
    '* Name: colWormHobbEntities
    '* Description:
    '*      Displays the data that when rotating about the center of the woprm will generate an 
    '*      ACME worm.
    '*      This is for the older Non ACME and Non HTD and GT products
    '*****************************************************************************************************

    <Browsable(False)>
    Public ReadOnly Property colWormHobbEntities() As Collection
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim myHob As New Collection
            Dim x(3) As Double
            Dim y(3) As Double
            Dim angle As Double
            Dim r As Double
            Dim xx(6) As Double
            Dim yy(6) As Double
            Dim vSlope As Double
            Dim vXIntercept As Double
            Dim vRoot As Double
            Dim vYToothTop As Double
            Dim vYToothBottom As Double

            ' Same trapezoid and fillet construction as colWormHobbEntitiesRev2023, but without
            ' myDrop, X negation or centre offset, and X is measured from vXIntercept rather than
            ' from the worm pitch radius.
            vSlope = Tan(dblPressureAngle * (PI / 180))
            vRoot = dblDedendumGear * vSlope
            vYToothBottom = ((dblCirclePitch - dblToothThicknessGear) / 2) - vRoot
            vRoot = dblAddendumGear * vSlope * 1.25
            vYToothTop = ((dblCirclePitch - dblToothThicknessGear) / 2) + vRoot

            ' vXIntercept is the centre distance minus the wheel pitch radius, which is the
            ' worm-side radius that meets the wheel pitch circle.
            vXIntercept = dblCenterDistance - dblPitchDiameter / 2
            x(0) = vXIntercept - dblAddendumGear * 1.25
            x(1) = x(0)
            x(2) = vXIntercept + dblDedendumGear
            x(3) = x(2)
            y(0) = vYToothTop
            y(1) = -vYToothTop
            y(2) = -vYToothBottom
            y(3) = vYToothBottom
            angle = (90 - dblPressureAngle) / 2 * (PI / 180)

            ' The fillet radius steps down from dblFilletCoef addenda by 0.05 until yy(3) < yy(4),
            ' that is yy(1) < 0, so the two fillets leave a tip flat of positive length; if no
            ' coefficient down to 0.04 qualifies, the last one tried is kept. Example: addendum 2,
            ' tip half-width 0.3 and coef 0.3 give yy1 = 0.12, then 0.25 gives 0.05, then 0.2
            ' gives r 0.4 and yy1 = -0.02, which exits.
            For vCoef As Double = dblFilletCoef To 0.04 Step -0.05
                'Tip area
                r = dblAddendumGear * vCoef
                yy(1) = y(2) + Tan(angle) * r
                yy(2) = yy(1) - Cos(dblPressureAngle * (PI / 180)) * r
                yy(3) = yy(1)
                xx(1) = x(2) - r
                xx(2) = xx(1) + Sin(dblPressureAngle * (PI / 180)) * r
                xx(3) = x(2)
                yy(4) = -yy(1)
                yy(6) = -yy(2)
                yy(5) = -yy(3)
                xx(4) = xx(1)
                xx(6) = xx(2)
                xx(5) = xx(3)

                If (yy(3) < yy(4)) Then
                    Exit For
                End If
            Next

            myHob.Add(New LineCI)
            myLine = myHob(myHob.Count)
            myLine.Xs = x(1)
            myLine.Ys = y(1)
            myLine.Xe = xx(2)
            myLine.Ye = yy(2)

            myHob.Add(New ArcByCSECI)
            myArc = myHob(myHob.Count)
            myArc.Xs = xx(2)
            myArc.Ys = yy(2)
            myArc.Xe = xx(3)
            myArc.Ye = yy(3)
            myArc.Xc = xx(1)
            myArc.Yc = yy(1)
            myArc.Direction = 1

            myHob.Add(New LineCI)
            myLine = myHob(myHob.Count)
            myLine.Xs = xx(3)
            myLine.Ys = yy(3)
            myLine.Xe = xx(5)
            myLine.Ye = yy(5)

            myHob.Add(New ArcByCSECI)
            myArc = myHob(myHob.Count)
            myArc.Xs = xx(5)
            myArc.Ys = yy(5)
            myArc.Xe = xx(6)
            myArc.Ye = yy(6)
            myArc.Xc = xx(4)
            myArc.Yc = yy(4)
            myArc.Direction = 1

            myHob.Add(New LineCI)
            myLine = myHob(myHob.Count)
            myLine.Xs = xx(6)
            myLine.Ys = yy(6)
            myLine.Xe = x(0)
            myLine.Ye = y(0)

            myHob.Add(New LineCI)
            myLine = myHob(myHob.Count)
            myLine.Xs = x(0)
            myLine.Ys = y(0)
            myLine.Xe = x(1)
            myLine.Ye = y(1)

            Return myHob
        End Get
    End Property

    '*****************************************************************************************************
    '* Name: colWormGuideCurvesDoubleEnvelopingHOB
    '* Description:
    '*      Displays the guide curves that when rotated along the path will generate an 
    '*      ACME worm by generation.
    '*      This is based on the Hob conditions based programming.
    '*****************************************************************************************************

    <Browsable(False)>
    Public ReadOnly Property colWormGuideCurvesDoubleEnvelopingHOB As GuideCurveSetCI
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim myHob As New Collection
            Dim GuideCurveSet As New GuideCurveSetCI
            ' vAddendum is 1.25 gear addenda; vXintercept and vXintercept2 are the half tooth
            ' thickness reduced by the flank run over vAddendum and widened by the flank run over
            ' dblDedendum.
            Dim vAddendum As Double = dblAddendumGear * 1.25
            Dim vPitchRadius As Double = dblPitchDiameter / 2
            Dim vPitchRadiusWorm As Double = dblWormPitchDiameter / 2
            Dim vThreads As Short = intThreads
            Dim vTeeth As Short = intNumberOfTeeth
            Dim vTemp1 As Double = dblToothThicknessGear / 2
            Dim vTemp2 As Double = vAddendum * Tan(dblPressureAngle * (PI / 180))
            Dim vXintercept As Double = vTemp1 - vTemp2
            vTemp2 = dblDedendum * Tan(dblPressureAngle * (PI / 180))
            Dim vXintercept2 As Double = vTemp1 + vTemp2
            ' vYOrigin is the sum of the two pitch radii, i.e. the axis spacing; vYadd and vYded
            ' are the worm radii at the addendum and the dedendum.
            Dim vYOrigin As Double = vPitchRadius + vPitchRadiusWorm
            Dim vYadd As Double = vPitchRadiusWorm + vAddendum
            Dim vYded As Double = vPitchRadiusWorm - dblDedendum
            ' vLimit is the angle in degrees subtended by the worm length across the wheel pitch
            ' diameter, times 1.4; it bounds how far the wheel angle vBeta may run.
            Dim vLimit As Double = Atan(dblWormLength / dblPitchDiameter) / (PI / 180) * 1.4
            Dim vTemp As Double = vPitchRadius * (2 * PI) / vTeeth
            Dim vBeta As Double
            Dim vXprotation As Double
            Dim vYprotation As Double
            Dim vWrapDegrees As Double
            Dim vMaxAngle As Double = 5
            Dim vFirstDepth As Double = 0
            Dim holdDB As New Collection
            Dim holdDB2 As New Collection
            Dim holdDB3 As New Collection
            Dim holdDB4 As New Collection
            Dim holdDB5 As New Collection
            Dim vDirection As Short = 1

            If Direction_Gear = WormGearSet.Direction.Left_hand Then
                vDirection = -1
            End If

            ' Walks the worm in 5 degree steps while the wheel turns threads/teeth as far (vBeta).
            ' Each point's radius from the worm axis is the worm pitch radius plus R(1 - cos
            ' vBeta), and its Z is R sin vBeta, with R the wheel pitch radius; left hand negates
            ' X. The test runs before vBeta is updated, so the first point past vLimit is still
            ' added, and intThreads must be positive for vBeta to grow and the loop to end.
            Do Until vBeta > vLimit
                vBeta = vFirstDepth + vWrapDegrees * vThreads / vTeeth
                vXprotation = Sin(vWrapDegrees * (PI / 180)) * (vPitchRadiusWorm + (vPitchRadius - Cos(vBeta * (PI / 180)) * vPitchRadius)) * vDirection
                vYprotation = -Cos(vWrapDegrees * (PI / 180)) * (vPitchRadiusWorm + (vPitchRadius - Cos(vBeta * (PI / 180)) * vPitchRadius))
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vXprotation
                MyPathArray(1) = vYprotation
                MyPathArray(2) = Sin(vBeta * (PI / 180)) * vPitchRadius
                holdDB.Add(MyPathArray)
                vWrapDegrees = vWrapDegrees + vMaxAngle
            Loop
            ' vTemp becomes the wrap angle of the last point added and vTemp2 its 1-based index
            ' minus one, so that point is left out of every curve. Example: length 50, wheel
            ' diameter 100, 1 thread and 40 teeth give vLimit 37.19 and a last point at 1490
            ' degrees (vBeta 37.25); the collection holds 299 points and vTemp2 = 298.
            vTemp = vWrapDegrees - vMaxAngle
            vTemp2 = CShort(vTemp / vMaxAngle)
            ' Path is written from point vTemp2 down to 2, then from 1 up to vTemp2 with X and Z
            ' negated, a half turn about Y. Point 1 has X and Z of zero, so the two halves meet
            ' there and the path is symmetric.
            For jj As Short = vTemp2 To 2 Step -1
                Dim vPoint As Double() = holdDB(jj)
                Dim path As Double() =
        {
            vPoint(0), vPoint(1), vPoint(2)
        }
                GuideCurveSet.Path.Add(path, , 1)
            Next

            For jj As Short = 1 To vTemp2
                Dim vPoint As Double() = holdDB(jj)
                Dim path As Double() =
        {
            -vPoint(0), vPoint(1), (-vPoint(2))
        }
                GuideCurveSet.Path.Add(path, , 1)
            Next

            ' The flank curves use the same wrap steps from 0 to vTemp, so each holds as many
            ' points as holdDB and shares vTemp2. vBeta starts offset by plus or minus
            ' vFirstDepth, and the swing radius vYOrigin - vYadd puts the point at worm radius
            ' vYadd when vBeta is 0.
            vFirstDepth = Atan(vXintercept / (vPitchRadius - dblDedendum)) / (PI / 180)
            For vWrapDegrees = 0 To vTemp Step vMaxAngle
                vBeta = vFirstDepth + vWrapDegrees * vThreads / vTeeth
                vXprotation = Sin(vWrapDegrees * (PI / 180)) * (vYadd + (vYOrigin - vYadd - Cos(vBeta * (PI / 180)) * (vYOrigin - vYadd))) * vDirection
                vYprotation = -Cos(vWrapDegrees * (PI / 180)) * (vYadd + (vYOrigin - vYadd - Cos(vBeta * (PI / 180)) * (vYOrigin - vYadd)))
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vXprotation
                MyPathArray(1) = vYprotation
                MyPathArray(2) = Sin(vBeta * (PI / 180)) * (vYOrigin - vYadd)
                holdDB2.Add(MyPathArray)
            Next
            vFirstDepth = Atan(-vXintercept / (vPitchRadius - dblDedendum)) / (PI / 180)
            For vWrapDegrees = 0 To vTemp Step vMaxAngle
                vBeta = vFirstDepth + vWrapDegrees * vThreads / vTeeth
                vXprotation = Sin(vWrapDegrees * (PI / 180)) * (vYadd + (vYOrigin - vYadd - Cos(vBeta * (PI / 180)) * (vYOrigin - vYadd))) * vDirection
                vYprotation = -Cos(vWrapDegrees * (PI / 180)) * (vYadd + (vYOrigin - vYadd - Cos(vBeta * (PI / 180)) * (vYOrigin - vYadd)))
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vXprotation
                MyPathArray(1) = vYprotation
                MyPathArray(2) = Sin(vBeta * (PI / 180)) * (vYOrigin - vYadd)
                holdDB3.Add(MyPathArray)
            Next

            ' GuideCurve1 runs from the positive-offset curve into the half-turned negative-offset
            ' curve, and GuideCurve2 the reverse. At point 1 both sources have X of 0, equal Y,
            ' and Z values that match after negation, so each guide curve is continuous where its
            ' halves join.
            For jj As Short = vTemp2 To 2 Step -1
                Dim vPoint As Double() = holdDB2(jj)
                Dim SctPathArray As Double() =
        {
            vPoint(0), vPoint(1), vPoint(2)
        }
                GuideCurveSet.GuideCurve1.Add(SctPathArray, , 1)
            Next

            For jj As Short = 1 To vTemp2
                Dim vPoint As Double() = holdDB3(jj)
                Dim SctPathArray As Double() =
        {
            -vPoint(0), vPoint(1), -vPoint(2)
        }
                GuideCurveSet.GuideCurve1.Add(SctPathArray, , 1)
            Next

            For jj As Short = vTemp2 To 2 Step -1
                Dim vPoint As Double() = holdDB3(jj)
                Dim SctPathArray As Double() =
        {
            vPoint(0), vPoint(1), vPoint(2)
        }
                GuideCurveSet.GuideCurve2.Add(SctPathArray, , 1)
            Next

            For jj As Short = 1 To vTemp2
                Dim vPoint As Double() = holdDB2(jj)
                Dim SctPathArray As Double() =
        {
            -vPoint(0), vPoint(1), (-vPoint(2))
        }
                GuideCurveSet.GuideCurve2.Add(SctPathArray, , 1)
            Next

            ' Root-side pair: the swing radius is vYOrigin - vYded from worm radius vYded, and the
            ' offset angle comes from vXintercept2 over the wheel pitch radius plus vAddendum;
            ' GuideCurve3 and GuideCurve4 are joined in the same way as 1 and 2.
            vFirstDepth = Atan(vXintercept2 / (vPitchRadius + vAddendum)) / (PI / 180)
            For vWrapDegrees = 0 To vTemp Step vMaxAngle
                vBeta = vFirstDepth + vWrapDegrees * vThreads / vTeeth
                vXprotation = Sin(vWrapDegrees * (PI / 180)) * (vYded + (vYOrigin - vYded - Cos(vBeta * (PI / 180)) * (vYOrigin - vYded))) * vDirection
                vYprotation = -Cos(vWrapDegrees * (PI / 180)) * (vYded + (vYOrigin - vYded - Cos(vBeta * (PI / 180)) * (vYOrigin - vYded)))
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vXprotation
                MyPathArray(1) = vYprotation
                MyPathArray(2) = Sin(vBeta * (PI / 180)) * (vYOrigin - vYded)
                holdDB4.Add(MyPathArray)
            Next

            vFirstDepth = Atan(-vXintercept2 / (vPitchRadius + vAddendum)) / (PI / 180)
            For vWrapDegrees = 0 To vTemp Step vMaxAngle
                vBeta = vFirstDepth + vWrapDegrees * vThreads / vTeeth
                vXprotation = Sin(vWrapDegrees * (PI / 180)) * (vYded + (vYOrigin - vYded - Cos(vBeta * (PI / 180)) * (vYOrigin - vYded))) * vDirection
                vYprotation = -Cos(vWrapDegrees * (PI / 180)) * (vYded + (vYOrigin - vYded - Cos(vBeta * (PI / 180)) * (vYOrigin - vYded)))
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vXprotation
                MyPathArray(1) = vYprotation
                MyPathArray(2) = Sin(vBeta * (PI / 180)) * (vYOrigin - vYded)
                holdDB5.Add(MyPathArray)
            Next

            For jj As Short = vTemp2 To 2 Step -1
                Dim vPoint As Double() = holdDB4(jj)
                Dim SctPathArray As Double() =
        {
            vPoint(0), vPoint(1), vPoint(2)
        }
                GuideCurveSet.GuideCurve3.Add(SctPathArray, , 1)
            Next

            For jj As Short = 1 To vTemp2
                Dim vPoint As Double() = holdDB5(jj)
                Dim SctPathArray As Double() =
        {
            -vPoint(0), vPoint(1), (-vPoint(2))
        }
                GuideCurveSet.GuideCurve3.Add(SctPathArray, , 1)
            Next

            For jj As Short = vTemp2 To 2 Step -1
                Dim vPoint As Double() = holdDB5(jj)
                Dim SctPathArray As Double() =
        {
            vPoint(0), vPoint(1), vPoint(2)
        }
                GuideCurveSet.GuideCurve4.Add(SctPathArray, , 1)
            Next

            For jj As Short = 1 To vTemp2
                Dim vPoint As Double() = holdDB4(jj)
                Dim SctPathArray As Double() =
        {
            -vPoint(0), vPoint(1), (-vPoint(2))
        }
                GuideCurveSet.GuideCurve4.Add(SctPathArray, , 1)
            Next
            Return GuideCurveSet
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property colWormGuideCurvesDuplex() As GuideCurveSetCI
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim myHob As New Collection
            Dim GuideCurveSet As New GuideCurveSetCI
            ' vAddendum is 1.1 worm addenda. vYOrigin is captured before the module changes, and
            ' the worm pitch diameter is reset from it after each change, so the two pitch radii
            ' always sum to vYOrigin whatever wheel pitch diameter is current.
            Dim vAddendum As Double = dblAddendumWorm * 1.1
            Dim vDedendum As Double = dblDedendumWorm
            Dim vPitchRadius As Double = dblPitchDiameter / 2
            Dim vPitchRadiusWorm As Double = dblWormPitchDiameter / 2
            Dim vThreads As Short = intThreads
            Dim vTeeth As Short = intNumberOfTeeth
            Dim vYOrigin As Double = vPitchRadius + vPitchRadiusWorm
            'Move these up here as we need to temporarily change them to get our lead for the offsets...
            ' This is ONLY for ACME style...
            Dim vCol1 As New Collection
            Dim vCol2 As New Collection
            Dim vCol3 As New Collection
            Dim vCol4 As New Collection
            Dim vCol5 As New Collection
            Dim tmpModule As Double = dblModule
            'Do something to change the Module and thhef adjust the pitch dia. from that change.
            'This allows us to go off the TCD and NOT have any other cads have to show the lines to do this part...
            'We do not want to change the system entries here at all, TTH, SF or BL...
            dblModule = tmpModule - (tmpModule * 0.01)
            Recalculate = True
            dblWormPitchDiameter = (vYOrigin - dblPitchDiameter / 2) * 2
            Recalculate = True

            'Now lets get the Lead for our offsets...

            Dim tmpPressureAngle1 As Double = dblPressureAngle
            Dim tmpWormHelixAngle1 As Double = dblWormHelixAngle
            Dim tmpPitchDiameter1 As Double = dblWormPitchDiameter
            Dim tmpWormLead1 As Double = dblWormLead
            Dim DeltaCenterDistance1 As Double = dblCirclePitch - dblToothThicknessWorm

            ' intf is the number of worm turns the curves span: 8 / intThreads converted to Short
            ' with round-half-to-even. For example, 1 thread gives 8, 3 gives 3, 5 gives 2 and 16
            ' gives 0, and zero threads makes the conversion overflow.
            Dim intf As Short = 8 / intThreads  'Put them back to where they should be less 0.75mm to allow for min tte!

            'Now change it to the Bigger side...
            dblModule = tmpModule + (tmpModule * 0.01)
            Recalculate = True
            dblWormPitchDiameter = (vYOrigin - dblPitchDiameter / 2) * 2
            Recalculate = True

            'Now lets get the Lead for our offsets...

            Dim tmpPressureAngle2 As Double = dblPressureAngle
            Dim tmpWormHelixAngle2 As Double = dblWormHelixAngle
            Dim tmpPitchDiameter2 As Double = dblWormPitchDiameter
            Dim tmpWormLead2 As Double = dblWormLead
            Dim DeltaCenterDistance2 As Double = dblCirclePitch - dblToothThickness

            'Now we can set it back to the normal (correct) size...
            dblModule = tmpModule
            Recalculate = True
            dblWormPitchDiameter = (vYOrigin - dblPitchDiameter / 2) * 2
            Recalculate = True

            ' This should be at the PD (not the center pt.)..              
            Dim intWAdj As Double = dblWormLead * intf / 2
            Dim DeltaCenterOffset As Double = 0.01 * intWAdj

            'Hubbed Worm Gear..
            DeltaCenterDistance1 = DeltaCenterDistance1 - (DeltaCenterOffset * 2)
            DeltaCenterDistance2 = DeltaCenterDistance2 - (DeltaCenterOffset * 2)

            'Ok, now lets build our Duplex style guidecurve.....
            'Main Path!
            Dim vFirstDepth As Double = 0
            Dim vDepth As Double
            Dim vY As Double
            Dim vX As Double
            Dim vbeta As Double
            Dim Avg As Short = 45
            Dim vDirection As Short = 1

            If Direction_Gear = WormGearSet.Direction.Left_hand Then
                vDirection = -1
            End If

            Dim vXStart As Double
            Dim vRadius As Double

            'Use this to trim off one revolution of the gc's...
            Dim vWrapDegrees As Double = intf * (2 * PI)

            'Do Main Path to “A” as well if we can!....Main Path
            vDepth = -((tmpWormLead1 + tmpWormLead2) / 2 / Avg)
            vXStart = 0
            vRadius = vPitchRadiusWorm
            vbeta = intWAdj
            For iX As Double = 0 To vWrapDegrees Step (2 * PI) / Avg
                vX = Sin(iX) * vRadius * vDirection
                vY = Cos(iX) * vRadius
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vX
                MyPathArray(1) = vY
                MyPathArray(2) = vbeta
                vCol1.Add(MyPathArray)
                vbeta = vbeta + vDepth
            Next

            'GC #1
            vDepth = -(tmpWormLead1 / Avg)
            vXStart = 0
            vRadius = vPitchRadiusWorm + vAddendum
            vbeta = DeltaCenterDistance1 / 2 + (Tan(tmpPressureAngle1 * (PI / 180)) * vAddendum) + intWAdj
            For iX As Double = 0 To vWrapDegrees Step (2 * PI) / Avg
                vX = Sin(iX) * vRadius * vDirection
                vY = Cos(iX) * vRadius
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vX
                MyPathArray(1) = vY
                MyPathArray(2) = vbeta
                vCol2.Add(MyPathArray)
                vbeta = vbeta + vDepth
            Next

            'GC #2
            vDepth = -(tmpWormLead2 / Avg)
            vXStart = 0
            vRadius = vPitchRadiusWorm + vAddendum
            vbeta = -(DeltaCenterDistance2 / 2) - (Tan(tmpPressureAngle2 * (PI / 180)) * vAddendum) + intWAdj
            For iX As Double = 0 To vWrapDegrees Step (2 * PI) / Avg
                vX = Sin(iX) * vRadius * vDirection
                vY = Cos(iX) * vRadius
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vX
                MyPathArray(1) = vY
                MyPathArray(2) = vbeta
                vCol3.Add(MyPathArray)
                vbeta = vbeta + vDepth
            Next

            'GC #3
            vDepth = -(tmpWormLead2 / Avg)
            vXStart = 0
            vRadius = vPitchRadiusWorm - vDedendum
            vbeta = -(DeltaCenterDistance2 / 2) + (Tan(tmpPressureAngle2 * (PI / 180)) * vDedendum) + intWAdj
            For iX As Double = 0 To vWrapDegrees Step (2 * PI) / Avg
                vX = Sin(iX) * vRadius * vDirection
                vY = Cos(iX) * vRadius
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vX
                MyPathArray(1) = vY
                MyPathArray(2) = vbeta
                vCol4.Add(MyPathArray)
                vbeta = vbeta + vDepth
            Next

            'GC #4       
            vDepth = -(tmpWormLead1 / Avg)
            vXStart = 0
            vRadius = vPitchRadiusWorm - vDedendum
            vbeta = DeltaCenterDistance1 / 2 - (Tan(tmpPressureAngle1 * (PI / 180)) * vDedendum) + intWAdj
            For iX As Double = 0 To vWrapDegrees Step (2 * PI) / Avg
                vX = Sin(iX) * vRadius * vDirection
                vY = Cos(iX) * vRadius
                Dim MyPathArray(2) As Double
                MyPathArray(0) = vX
                MyPathArray(1) = vY
                MyPathArray(2) = vbeta
                vCol5.Add(MyPathArray)
                vbeta = vbeta + vDepth
            Next

            ' Points are copied into the set in generation order, Path from vCol1 and GuideCurve1
            ' to GuideCurve4 from vCol2 to vCol5, each as a new three-element array.
            For I As Short = 1 To vCol1.Count
                Dim vPoint As Double() = vCol1(I)
                Dim path As Double() =
        {
            vPoint(0), vPoint(1), (vPoint(2))
        }
                GuideCurveSet.Path.Add(path, , 1)
            Next
            For I As Short = 1 To vCol2.Count
                Dim vPoint As Double() = vCol2(I)
                Dim gc As Double() =
        {
            vPoint(0), vPoint(1), (vPoint(2))
        }
                GuideCurveSet.GuideCurve1.Add(gc, , 1)
            Next
            For I As Short = 1 To vCol3.Count
                Dim vPoint As Double() = vCol3(I)
                Dim gc As Double() =
        {
            vPoint(0), vPoint(1), (vPoint(2))
        }
                GuideCurveSet.GuideCurve2.Add(gc, , 1)
            Next
            For I As Short = 1 To vCol4.Count
                Dim vPoint As Double() = vCol4(I)
                Dim gc As Double() =
        {
            vPoint(0), vPoint(1), (vPoint(2))
        }
                GuideCurveSet.GuideCurve3.Add(gc, , 1)
            Next
            For I As Short = 1 To vCol5.Count
                Dim vPoint As Double() = vCol5(I)
                Dim gc As Double() =
        {
            vPoint(0), vPoint(1), (vPoint(2))
        }
                GuideCurveSet.GuideCurve4.Add(gc, , 1)
            Next

            Return GuideCurveSet
        End Get
    End Property

#End Region

#End Region


End Class

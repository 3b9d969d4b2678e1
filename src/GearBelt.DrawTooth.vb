' Draws a timing-belt pulley into a 2D view of a 3D assembly and builds the point profile of one
' tooth that the spline drawing uses. DrawGearBelt draws the revolved base first, then picks a
' tooth routine by belt pitch and tooth count, then draws the hub. The default property myDB
' caches a flat X,Y array in m_dblDB, filled by a generator chosen by pitch family, and rebuilds
' it only while Recalculate is True. DrawToothBySpline reads that array, rotates it to every tooth
' position and joins neighbouring teeth with arcs about the pulley axis. DrawToothANSI builds tip
' arcs, flanks and root fillets directly from GetRtXY and the tooth dimensions, without the cached
' array.
Imports System.Drawing.Drawing2D
Imports GearTrax.Formulas
Imports GearTrax.FormulaAs_DBL
Imports GearTrax.DrawRoutines

Partial Public Class GearBelt
    Inherits HubBore


    Public Shared Sub DrawGearBelt(ByVal GB As GearBelt, ByVal myAP As AssyPosition, ByVal G As System.Drawing.Graphics, ByVal myPen As System.Drawing.Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        DrawBaseRevolve(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)

        With GB
            Select Case GB.Belt_Pitch
                Case BeltPitch.XL_Pitch_0_200in
                    ' For the inch pitches a small tooth count selects the direct arc-and-line
                    ' drawing, and anything at or above the limit uses the spline profile; for
                    ' example 11 XL teeth go to DrawToothANSI and 12 go to DrawToothBySpline.
                    If .intNumberOfTeeth < 12 Then
                        DrawToothANSI(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    Else
                        DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    End If
                Case BeltPitch.MXL_Pitch_0_080in
                    If .intNumberOfTeeth < 10 Then
                        DrawToothANSI(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    Else
                        DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    End If
                Case BeltPitch.XXL_Pitch_0_0816in
                    If .intNumberOfTeeth < 17 Then
                        DrawToothANSI(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    Else
                        DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    End If
                Case BeltPitch.L_Pitch_0_375in
                    If .intNumberOfTeeth < 19 Then
                        DrawToothANSI(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    Else
                        DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    End If
                Case BeltPitch.H_Pitch_0_500in
                    If .intNumberOfTeeth < 28 Then
                        DrawToothANSI(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    Else
                        DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    End If
                Case BeltPitch.XH_Pitch_0_875in
                    If .intNumberOfTeeth < 18 Then
                        DrawToothANSI(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    Else
                        DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
                    End If
                ' Any other pitch (HTD, GT, HTS, DIN T) always takes the spline path, so its tooth
                ' shape comes only from myDB.
                Case Else
                    DrawToothBySpline(GB, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            End Select
        End With

        'if ou change this routine need to change it for gated pan too
        DrawRoutines.DrawHub(G, GB, myAP, 0, 0, 0, sngEW, sngNS, Scale, myPen, 0)

    End Sub

    <System.ComponentModel.Browsable(False)>
    Default Public Shadows ReadOnly Property myDB(ByVal blnMinSpurTT As Boolean, ByVal blnForDisplay As Boolean) As Double()
        Get

            ' Returns the cached array untouched unless Recalculate is True, so anything that
            ' changes the tooth geometry must set Recalculate, or callers keep drawing the old
            ' profile.
            If Recalculate = False Then Return m_dblDB

            Select Case Belt_Pitch

                Case BeltPitch.XL_Pitch_0_200in, BeltPitch.MXL_Pitch_0_080in, BeltPitch.XXL_Pitch_0_0816in, BeltPitch.L_Pitch_0_375in, BeltPitch.H_Pitch_0_500in, BeltPitch.XH_Pitch_0_875in
                    ' The spur gear object is reused as a template: every listed field is
                    ' overwritten before each rebuild, so nothing from an earlier gear leaks into
                    ' this one.
                    With Default1.mySpurGB
                        .Gear_Standard = Spur.Standards.Free_Form
                        .intNumberOfTeeth = intNumberOfTeeth
                        .dblCirclePitch = dblPitch
                        ' dblPA is halved because the code everywhere treats it as the included
                        ' angle between both flanks; for example a dblPA of 50 gives a 25 degree
                        ' pressure angle per flank.
                        .dblPressureAngle = dblPA / 2
                        ' Dedendum and addendum come from radial differences; for example pitch
                        ' 2.0, minor 1.9 and major 2.06 give 0.05 and 0.03.
                        .dblDedendum = (dblPitchDiameter - dblMinorDiameter) / 2
                        .dblAddendum = (dblMajorDiameter - dblPitchDiameter) / 2
                        .dblToothThickness = dblToothThicknessAtPitchDia
                        .dblToothTipRadius = dblTipRadius
                        .dblFilletRadius = dblRootRadius
                        .Recalculate = True

                    End With
                    ' Fills m_dblDB from the spur template at maximum material condition, so the
                    ' inch belt series reuse the spur tooth generator.
                    Formulas.CreateToothArray(Default1.mySpurGB, m_dblDB, True, 0, 0, MaterialCondition.Maximum_Material_Condition, False, False)

                Case BeltPitch.HTD_3mm, BeltPitch.HTD_5mm, BeltPitch.HTD_8mm, BeltPitch.HTD_14mm
                    Get_ISO_13050_System_H_ToothPoints(Me, m_dblDB)

                Case BeltPitch.Gates_PolyChain_GT_8mm, BeltPitch.Gates_PolyChain_GT_14mm
                    Get_ISO_13050_System_G_ToothPoints(Me, m_dblDB)

                Case BeltPitch.Gates_PowerGrip_GT_2mm, BeltPitch.Gates_PowerGrip_GT_3mm, BeltPitch.Gates_PowerGrip_GT_5mm, BeltPitch.Gates_PowerGrip_GT_8mm, BeltPitch.Gates_PowerGrip_GT_14mm, BeltPitch.Gates_PowerGrip_GT_20mm
                    Get_ISO_13050_System_R_ToothPoints(Me, m_dblDB)

                Case BeltPitch.HTS_8mm, BeltPitch.HTS_14mm
                    Get_ISO_13050_System_S_ToothPoints(Me, m_dblDB)

                Case BeltPitch.T_2_5_Form_SE_DIN_7721, BeltPitch.T_5_Form_SE_DIN_7721, BeltPitch.T_10_Form_SE_DIN_7721, BeltPitch.T_20_Form_SE_DIN_7721, BeltPitch.T_2_5_Form_N_DIN_7721, BeltPitch.T_5_Form_N_DIN_7721, BeltPitch.T_10_Form_N_DIN_7721, BeltPitch.T_20_Form_N_DIN_7721
                    Get_DIN_7721_ToothPoints(Me, m_dblDB)

                ' An unhandled pitch returns Nothing and leaves Recalculate set, so the next read
                ' tries the rebuild again.
                Case Else
                    Return Nothing
            End Select
            ' Cleared only after a generator has filled m_dblDB, so later reads return this array.
            Recalculate = False
            Return m_dblDB

        End Get
    End Property
    ''' <summary>
    ''' Each tooth reuses the same profile: every X,Y pair is rotated by j/N of a turn plus the mate
    ''' compensation angle, shifted by the assembly position, scaled by CI, turned into the view by
    ''' RotatePoint3d and drawn as one curve.
    ''' </summary>
    Public Shared Sub DrawToothBySpline(ByVal GB As GearBelt, ByVal myAP As AssyPosition, ByVal G As System.Drawing.Graphics, ByVal myPen As System.Drawing.Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal CI As Single)

        Dim pts4(6, 1), dblXX, dblYY As Double
        Dim dblXX0, dblYY0, dblXX1, dblYY1 As Double
        Dim dblXX2, dblYY2, dblXX3, dblYY3 As Double
        Dim cCenter As Double = -myAP.dblY
        Dim cEx As Single = myAP.dblX
        Dim cEZ As Single = myAP.dblZ

        ' Reads the default property myDB, which rebuilds the profile only when Recalculate is
        ' set.
        Dim dblV() As Double = GB(False, True)
        Dim i As Short
        Dim Points() As PointF = {}

        ' AddPoint gives Points one entry per X,Y pair; those values are overwritten for each
        ' tooth in the loop below.
        For i = 0 To dblV.Length - 1 Step 2
            AddPoint(Points, dblV(i), dblV(i + 1), CI)
        Next

        Dim myRotation As Single = myAP.sngMateCompensateAngle
        Dim dblA As Double

        For j As Short = 0 To GB.intNumberOfTeeth - 1
            ' Tooth angle in radians; for example 20 teeth and j = 5 give pi/2 before the
            ' compensation angle is added.
            dblA = j / GB.intNumberOfTeeth * 2 * Math.PI
            dblA = dblA + myRotation
            For i = 0 To (Points.Length - 1) * 2 Step 2
                ' These two lines rotate the profile point by minus dblA (clockwise for positive
                ' angles) about the pulley axis.
                dblXX = dblV(i) * Math.Cos(dblA) + dblV(i + 1) * Math.Sin(dblA)
                dblYY = -(dblV(i) * Math.Sin(dblA) - dblV(i + 1) * Math.Cos(dblA))
                ' The first pair of each tooth is kept in dblXX0/dblYY0. The last pair ends up in
                ' dblXX1/dblYY1, and on the first tooth it is also kept in dblXX2/dblYY2 for
                ' closing the ring after the loop.
                If i = 0 Then
                    dblXX0 = dblXX
                    dblYY0 = dblYY
                Else
                    dblXX1 = dblXX
                    dblYY1 = dblYY
                    If j = 0 Then
                        dblXX2 = dblXX
                        dblYY2 = dblYY
                    End If

                End If

                ' The offset is added after the rotation so that the teeth turn about the pulley
                ' axis and not about the assembly origin.
                dblXX = (dblXX + cEx) * CI
                dblYY = (dblYY + cCenter) * CI
                RotatePoint3d(dblXX, dblYY, cEZ * CI, sngEW, sngNS, 1)
                ' Dividing by GB.Inch converts from model units to drawing units.
                Points(i / 2).X = dblXX / GB.Inch
                Points(i / 2).Y = dblYY / GB.Inch
            Next

            DrawCurveCI(G, myPen, Points, 0.2)
            ' From the second tooth on, an arc about the axis joins this tooth's last point to the
            ' previous tooth's first point. Its end points stay unscaled because CI is passed to
            ' the arc routine instead.
            If j <> 0 Then
                DrawArc3dByCSE(G, myPen, "Z"c, (dblXX1 + cEx) / GB.Inch, (dblYY1 + cCenter) / GB.Inch, (dblXX3 + cEx) / GB.Inch, (dblYY3 + cCenter) / GB.Inch, (cEx) / GB.Inch, (cCenter) / GB.Inch, 0, 0, cEZ / GB.Inch, sngEW, sngNS, 0, 15, CI, 1)
            End If
            ' Saves this tooth's first point as the start of the next tooth's connecting arc.
            dblXX3 = dblXX0
            dblYY3 = dblYY0
        Next

        ' Closes the ring by joining the last tooth's first point to the first tooth's saved last
        ' point. The direction flag is the opposite of the arcs drawn inside the loop.
        DrawArc3dByCSE(G, myPen, "Z"c, (dblXX0 + cEx) / GB.Inch, (dblYY0 + cCenter) / GB.Inch, (dblXX2 + cEx) / GB.Inch, (dblYY2 + cCenter) / GB.Inch, (cEx) / GB.Inch, (cCenter) / GB.Inch, 0, 0, cEZ / GB.Inch, sngEW, sngNS, 0, 15, CI, -1)

    End Sub
    ''' <summary>
    ''' Builds a full tooth profile from a tip arc of radius dblRt, a straight flank, a root fillet
    ''' of radius dblRb and a root flat at radius BlankOD/2 - dblThk. The points are sampled on the
    ''' negative-X half and then mirrored.
    ''' </summary>
    Public Shared Sub Get_DIN_7721_ToothPoints(ByVal GB As GearBelt, ByRef myArray() As Double)

        Dim dblXr1, dblYr1 As Double

        Dim PrntScale As Single = GB.Inch
        Dim myCalcAng, myRadius As Double
        Dim Points(6, 1) As Double

        GetRtXY(GB, dblXr1, dblYr1)

        ' Angle of the tip arc centre measured from the Y axis, used to place Points(1) on the
        ' radial line through that centre.
        myCalcAng = Math.Atan(dblXr1 / dblYr1)

        Points(0, 0) = -dblXr1 'Start with TOP until you get to the bottom then -X
        Points(0, 1) = dblYr1
        Points(1, 0) = -(dblXr1 + GB.dblRt * Math.Sin(myCalcAng))
        Points(1, 1) = (dblYr1 + GB.dblRt * Math.Cos(myCalcAng))
        Points(2, 0) = -(dblXr1 - GB.dblRt * Math.Cos(GB.dblPA / 2 * myRad))
        Points(2, 1) = dblYr1 + Math.Sin(GB.dblPA / 2 * myRad) * GB.dblRt

        ' Distance from the fillet centre to its tangent points along the root and the flank; for
        ' example dblPA 40 gives tan(35 degrees) of about 0.700, so an Rb of 0.5 gives about
        ' 0.350.
        myRadius = Math.Tan((90 - GB.dblPA / 2) / 2 * myRad) * GB.dblRb

        Points(3, 0) = -(GB.dblBW / 2 - myRadius)
        Points(3, 1) = GB.dblBlankOD / 2 - GB.dblThk + GB.dblRb
        Points(4, 0) = -(GB.dblBW / 2 + Math.Sin(GB.dblPA / 2 * myRad) * myRadius)
        Points(4, 1) = GB.dblBlankOD / 2 - GB.dblThk + Math.Cos(GB.dblPA / 2 * myRad) * myRadius
        Points(5, 0) = -(GB.dblBW / 2 - myRadius)
        Points(5, 1) = GB.dblBlankOD / 2 - GB.dblThk

        Points(6, 0) = -Points(1, 0)
        Points(6, 1) = Points(1, 1)


        RotatePointDBL(Points(6, 0), Points(6, 1), 0, 0, -(2 * Math.PI / GB.intNumberOfTeeth) / myRad)


        Dim PtsX(1) As Double, myDA, myXX, myYY, myA1, myA2 As Double, myCount As Short

        '#### USES EACH POINT AND FINDS AN ANGLE FROM THE ORIGIN AND THEN RE-CALCULATES A X,Y FROME THE SAME ORIGIN(0,0).
        'IT ALSO LOCATES INBETWEEN POINTS USING ThE ANGLES TO FORM THE CURVE BY USING ITSELF AS TH ORIGIN(0,0) AND THEN
        'RECALULATES THE X,Y FOR THE NEW POINTS.
        'THIS IS THEN ALL ADDED TO THE FIRST ARRAY BY Using REDIM.
        'THIS WAY IS IS HOW THE TOP IS FOUND"


        '#### TOP
        myCount = 0

        ' GetLineAngle angles are in degrees here; myRad converts them to radians inside the
        ' loops.
        myA1 = GetLineAngle(Points(0, 0), Points(0, 1), Points(1, 0), Points(1, 1))
        myA2 = GetLineAngle(Points(0, 0), Points(0, 1), Points(2, 0), Points(2, 1))

        ' Samples the tip arc from Points(1) to Points(2) in 12 steps, giving 13 points. The small
        ' epsilon lets the floating step still reach the end angle.
        For myDA = myA1 To myA2 + 0.000001 Step (myA2 - myA1) / (12)

            '#######  PUT IN THE TOP ARC  ########
            If myCount > 0 Then
                ' PtsX starts with room for one pair, so it grows only from the second sample on.
                ReDim Preserve PtsX(PtsX.Length + 1)
            End If
            myXX = Math.Cos(myDA * myRad) * GB.dblRt + Points(0, 0)
            myYY = Math.Sin(myDA * myRad) * GB.dblRt + Points(0, 1)

            PtsX(PtsX.Length - 2) = myXX
            PtsX(PtsX.Length - 1) = myYY

            myCount = myCount + 2

        Next

        '####    SIDES
        myCount = 0

        ' Samples the flank in 10 X steps from Points(2) to Points(4), interpolating Y linearly.
        ' The first sample is skipped because it repeats the last tip arc point.
        For chkS = Points(2, 0) To Points(4, 0) Step -(Points(2, 0) - Points(4, 0)) / 10
            If myCount > 0 Then
                ReDim Preserve PtsX(PtsX.Length + 1)
                PtsX(PtsX.Length - 2) = chkS
                PtsX(PtsX.Length - 1) = Points(2, 1) + (Points(2, 1) - Points(4, 1)) / 10 * -myCount
            End If
            myCount = myCount + 1
        Next

        '#####  PUT IN THE SIDE ARC    #####

        myA1 = GetLineAngle(Points(3, 0), Points(3, 1), Points(4, 0), Points(4, 1))
        myA2 = GetLineAngle(Points(3, 0), Points(3, 1), Points(5, 0), Points(5, 1))

        ' Fillet arc about Points(3), from the flank tangent point to the root tangent point,
        ' again in 12 steps.
        For myDA = myA1 To myA2 + 0.000001 Step -(myA1 - myA2) / (12)

            ReDim Preserve PtsX(PtsX.Length + 1)
            myXX = Math.Cos(myDA * myRad) * GB.dblRb + Points(3, 0)
            myYY = Math.Sin(myDA * myRad) * GB.dblRb + Points(3, 1)
            PtsX(PtsX.Length - 2) = myXX
            PtsX(PtsX.Length - 1) = myYY

            myCount = myCount + 2

        Next

        ' Walks the root flat from Points(5) toward X = 0 in fifths at constant root height; the
        ' first sample is skipped as it repeats the fillet end.
        myCount = 0
        '##### GO TO BOTTOM
        For chkS = Points(5, 0) To 0.00001 Step -(Points(5, 0) / 5)
            If myCount > 0 Then
                ReDim Preserve PtsX(PtsX.Length + 1)
                PtsX(PtsX.Length - 2) = chkS
                PtsX(PtsX.Length - 1) = Points(5, 1)
            End If
            myCount = myCount + 1
        Next


        '##### Mirror odd points

        Dim myP(PtsX.Length * 2 - 3) As Double
        ' The output stores each pair as (Y, X). The second loop appends the pairs in reverse with
        ' X negated, skipping the last pair (nearest X = 0) so the centre point is not doubled;
        ' this gives 2*Length - 2 values.
        Dim pbcnt As Short = PtsX.Length
        For i As Short = 0 To PtsX.Length - 1 Step 2
            myP(i + 1) = PtsX(i)
            myP(i) = PtsX(i + 1)
        Next

        For i As Short = PtsX.Length - 3 To 0 Step -2
            myP(pbcnt + 1) = -PtsX(i - 1)
            myP(pbcnt) = PtsX(i)
            pbcnt = pbcnt + 2
        Next

        myArray = myP

    End Sub
    ''' <summary>
    ''' Uses the same tip, flank and fillet construction as the DIN profile, with the root at
    ''' dblThk_StraightSidesCutsNotUsed. Each tooth is drawn straight away with arcs and lines
    ''' instead of building a point array.
    ''' </summary>
    Public Shared Sub DrawToothANSI(ByVal GB As GearBelt, ByVal myAP As AssyPosition, ByVal G As System.Drawing.Graphics, ByVal myPen As System.Drawing.Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim myAng As Double
        Dim cCenter As Double = -myAP.dblY

        Dim dblXr1, dblYr1 As Double
        Dim PrntScale As Single = GB.Inch
        Dim myCalcAng, myRadius As Double
        Dim Points(6, 1) As Double

        GetRtXY(GB, dblXr1, dblYr1)

        myCalcAng = Math.Atan(dblXr1 / dblYr1)

        Points(0, 0) = -dblXr1 'Start with TOP until you get to the bottom then -X
        Points(0, 1) = dblYr1
        Points(1, 0) = -(dblXr1 + GB.dblRt * Math.Sin(myCalcAng))
        Points(1, 1) = (dblYr1 + GB.dblRt * Math.Cos(myCalcAng))
        Points(2, 0) = -(dblXr1 - GB.dblRt * Math.Cos(GB.dblPA / 2 * myRad))
        Points(2, 1) = dblYr1 + Math.Sin(GB.dblPA / 2 * myRad) * GB.dblRt

        myRadius = Math.Tan((90 - GB.dblPA / 2) / 2 * myRad) * GB.dblRb

        Points(3, 0) = -(GB.dblBW / 2 - myRadius)
        Points(3, 1) = GB.dblBlankOD / 2 - GB.dblThk_StraightSidesCutsNotUsed + GB.dblRb
        Points(4, 0) = -(GB.dblBW / 2 + Math.Sin(GB.dblPA / 2 * myRad) * myRadius)
        Points(4, 1) = GB.dblBlankOD / 2 - GB.dblThk_StraightSidesCutsNotUsed + Math.Cos(GB.dblPA / 2 * myRad) * myRadius
        Points(5, 0) = -(GB.dblBW / 2 - myRadius)
        Points(5, 1) = GB.dblBlankOD / 2 - GB.dblThk_StraightSidesCutsNotUsed

        Points(6, 0) = -Points(1, 0)
        Points(6, 1) = Points(1, 1)

        ' Points(6) is the mirror of the tip top point turned back one tooth pitch (the angle is
        ' given in degrees), so the first arc below runs about the pulley axis from there to this
        ' tooth's tip top.
        RotatePointDBL(Points(6, 0), Points(6, 1), 0, 0, -(2 * Math.PI / GB.intNumberOfTeeth) / myRad)

        For i As Short = 0 To GB.intNumberOfTeeth - 1

            ' Tooth angle in degrees: the pitch angle times i, plus Rotation converted from
            ' radians, plus 90.
            myAng = 2 * Math.PI / GB.intNumberOfTeeth * i / myRad + Rotation / myRad + 90
            'END TOOTH ARC AND STRAIGHTEN UP;
            DrawArc3dByCSE(G, myPen, "Z"c, Points(6, 0), Points(6, 1), Points(1, 0), Points(1, 1), 0, 0, myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng, 8, Scale / PrntScale, -1)
            DrawArc3dByCSE(G, myPen, "Z"c, Points(1, 0), Points(1, 1), Points(2, 0), Points(2, 1), Points(0, 0), Points(0, 1), myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng, 8, Scale / PrntScale, -1)
            ' The line routine takes its angle in radians, so myAng is converted back, while the
            ' arc calls take degrees.
            DrawLine3dRev1(G, myPen, Points(2, 0), Points(2, 1), 0, Points(4, 0), Points(4, 1), 0, myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng * myRad, Scale / PrntScale, 1)
            DrawArc3dByCSE(G, myPen, "Z"c, Points(4, 0), Points(4, 1), Points(5, 0), Points(5, 1), Points(3, 0), Points(3, 1), myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng, 8, Scale / PrntScale, 1)
            ' Root arc about the pulley axis from the left fillet end to its mirror at
            ' -Points(5,0).
            DrawArc3dByCSE(G, myPen, "Z"c, Points(5, 0), Points(5, 1), -Points(5, 0), Points(5, 1), 0, 0, myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng, 8, Scale / PrntScale, -1)

            ' The right-hand fillet, flank and tip arc reuse the left-side points with X negated.
            DrawArc3dByCSE(G, myPen, "Z"c, -Points(4, 0), Points(4, 1), -Points(5, 0), Points(5, 1), -Points(3, 0), Points(3, 1), myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng, 8, Scale / PrntScale, -1)

            DrawLine3dRev1(G, myPen, -Points(2, 0), Points(2, 1), 0, -Points(4, 0), Points(4, 1), 0, myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng * myRad, Scale / PrntScale, 1)

            DrawArc3dByCSE(G, myPen, "Z"c, -Points(1, 0), Points(1, 1), -Points(2, 0), Points(2, 1), -Points(0, 0), Points(0, 1), myAP.dblX, cCenter, myAP.dblZ, sngEW, sngNS, myAng, 8, Scale / PrntScale, 1)
        Next

    End Sub
    ''' <summary>
    ''' Sets the HTS constants in millimetres by pitch, builds half a tooth from four chained arcs,
    ''' converts to inches when needed, and mirrors it. Below 22 teeth (8mm) or 28 teeth (14mm), or
    ''' for any other pitch, no constant is set and all stay zero.
    ''' </summary>
    Public Sub Get_ISO_13050_System_S_ToothPoints(ByVal GB As GearBelt, ByRef myArray() As Double)

        Dim Rs, Bs, ys, es, Gs, zs, ds, Ws As Double
        Dim myPitchRadius, deltaX, myXBase, myYBase, myBaseZ As Double
        Dim b1, b2, b3, b4, b5 As Double
        Dim PointsR() As Double
        Dim As1, As2, As3, Ds1, Ds2, Ds3, My_j As Double

        Select Case GB.Belt_Pitch
            Case BeltPitch.HTS_8mm

                Select Case GB.intNumberOfTeeth

                    Case Is < 22

                    Case Else

                        Rs = 5.2
                        Bs = 2.83
                        zs = 4.04
                        es = 0.4
                        ds = 0.75
                        Ys = 5.3
                        Gs = 0.686
                        Ws = Gs
                End Select

            Case BeltPitch.HTS_14mm

                Select Case GB.intNumberOfTeeth

                    Case Is < 28

                    Case Else

                        Rs = 9.1
                        Bs = 4.95
                        zs = 7.07
                        es = 0.7
                        ds = 1.31
                        Ys = 9.28
                        Gs = 1.397
                        Ws = Gs
                End Select

        End Select
        ' GB.Inch = 1 marks an inch model, so the pitch radius is turned into millimetres to match
        ' the constants.
        myPitchRadius = GB.dblPitchDiameter / 2
        If GB.Inch = 1 Then
            myPitchRadius = myPitchRadius * 25.4
        End If
        deltaX = myPitchRadius - Gs
        ' This reduces to (Rs/2)/pitchRadius, the angle in radians that spans an arc length of
        ' Rs/2; for example Rs 5.2 and radius 20 give 0.13.
        b1 = (Rs / 2) / (myPitchRadius * 2 * Math.PI) * (2 * Math.PI)
        myXBase = Math.Cos(b1) * myPitchRadius
        myYBase = Math.Sin(b1) * myPitchRadius
        ' b4 is the X of the centre of the first arc, of radius zs on the X axis.
        b4 = deltaX - Bs - zs
        b5 = 0
        myBaseZ = Math.Sqrt((myYBase ^ 2) + ((myXBase - b4) ^ 2))
        ' Both angles come from the triangle with sides Ys-es, zs+es and myBaseZ; As2 becomes
        ' their sum and sets the span of the blend arc.
        As1 = ObliqueTriangleSolveA(Ys - es, zs + es, myBaseZ)
        As2 = ObliqueTriangleSolveA(zs + es, Ys - es, myBaseZ)
        As2 = As2 + As1
        Ds1 = Math.Atan(myYBase / (myXBase - b4))
        Ds2 = As1 - Ds1
        ReDim PointsR(1)
        ' First arc, radius zs about (b4, 0), from 0 to Ds2/2 in 8 steps (9 points); the first
        ' pair fills the initial two slots.
        For My_j = 0 To Ds2 / 2 + 0.000001 Step (Ds2 / 2) / (4 * 2)
            If My_j > 0 Then
                ReDim Preserve PointsR(PointsR.Length + 1)
            End If
            PointsR(PointsR.Length - 2) = Math.Cos(My_j) * (zs) + b4
            PointsR(PointsR.Length - 1) = Math.Sin(My_j) * (zs)
        Next
        ' (b2, b3) is the centre of the es blend arc, at distance zs+es from (b4, 0) along angle
        ' Ds2, so the two arcs meet tangentially.
        b2 = Math.Cos(Ds2) * (zs + es) + deltaX - Bs - zs
        b3 = Math.Sin(Ds2) * (zs + es)
        For My_j = Math.PI - Ds2 To Math.PI + As2 - Ds2 + 0.00001 Step As2 / 10
            ReDim Preserve PointsR(PointsR.Length + 1)
            PointsR(PointsR.Length - 2) = Math.Cos(My_j) * es + b2
            PointsR(PointsR.Length - 1) = -Math.Sin(My_j) * es + b3
        Next

        Ds3 = ObliqueTriangleSolveA(Ys + ds, Math.Sqrt((myXBase ^ 2) + (myYBase ^ 2)), deltaX - ds)
        b4 = Math.Cos(Ds3 - b1) * (deltaX - ds)
        b5 = Math.Sin(Ds3 - b1) * (deltaX - ds)

        As1 = GetLineAngle(myXBase, -myYBase, b2, b3) * myRad
        As3 = GetLineAngle(myXBase, -myYBase, b4, b5) * myRad
        Ds1 = As1 - As3

        ' Arc of radius Ys about (myXBase, -myYBase), starting one step past the blend arc so its
        ' end point is not repeated.
        For My_j = Math.PI + As2 - Ds2 + As2 / 30 To Math.PI + As2 - Ds2 + Ds1 + 0.00001 Step As2 / 30

            ReDim Preserve PointsR(PointsR.Length + 1)
            PointsR(PointsR.Length - 2) = Math.Cos(My_j) * Ys + myXBase
            PointsR(PointsR.Length - 1) = -Math.Sin(My_j) * Ys + -myYBase

        Next

        Ds2 = GetLineAngle(0, 0, b4, b5) * myRad
        Ds3 = Math.PI - As3 + Ds2
        As3 = As3 - Math.PI / 2

        ' The last arc has radius ds about (b4, b5); its span Ds3 comes from the angle of (b4, b5)
        ' seen from the origin.
        For My_j = As3 + Ds3 / 30 To As3 + Ds3 + 0.00001 Step Ds3 / 30

            ReDim Preserve PointsR(PointsR.Length + 1)
            PointsR(PointsR.Length - 2) = Math.Sin(My_j) * (ds) + b4
            PointsR(PointsR.Length - 1) = -Math.Cos(My_j) * ds + b5

        Next
        ' Converts the millimetre profile back to inches for inch models.
        If GB.Inch = 1 Then
            For i As Short = 0 To PointsR.Length - 1
                PointsR(i) = PointsR(i) / 25.4
            Next
        End If



        ' The output holds the pairs in reverse, then the pairs again forward with Y negated,
        ' skipping pair 0 so the point on the axis appears once; this gives 2*Length - 2 values.
        ReDim myArray(PointsR.Length * 2 - 3)

        Dim pbCnt As Short = 0

        For j As Short = PointsR.Length - 1 To 0 Step -2
            myArray(pbCnt) = PointsR(j - 1)
            myArray(pbCnt + 1) = PointsR(j)
            pbCnt = pbCnt + 2
        Next

        For i As Short = 2 To PointsR.Length - 1 Step 2
            myArray(pbCnt) = PointsR(i)
            myArray(pbCnt + 1) = -PointsR(i + 1)
            pbCnt = pbCnt + 2
        Next


        'Mirror all Y less enough so the getdistance to findCI sees it as unique
        For i As Short = 0 To myArray.Length - 1 Step 2
            ' After this flip the first half carries the negated Y and the mirrored half carries
            ' the original Y.
            myArray(i + 1) = -myArray(i + 1)
        Next


    End Sub

End Class

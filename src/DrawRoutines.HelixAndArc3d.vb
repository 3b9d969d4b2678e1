' Projects gear-related 3D curves onto a 2D Graphics surface: bevel pitch lines, cylindrical and
' worm helices, arcs, circles and single lines. Most routines build points in a local frame and
' turn them through shaft, mate and tooth angles, using inline sine/cosine pairs or the module's
' rotation helpers. They then shift the points by a center and apply the view tilt, given as
' east-west (sngEW) and north-south (sngNS) degrees. The projected x and y are multiplied by
' Scale, collected one at a time into a PointF array and drawn as a cardinal spline with
' Graphics.DrawCurve. Units are mixed: parameters named in degrees are converted with PI / 180,
' while mate-compensation angles and some rotations arrive already in radians.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module DrawRoutines

    ''' <summary>
    ''' Draws one pitch line per tooth of bevel gear B plus a dashed pitch circle. The guide points
    ''' are fetched once from B; then, for each tooth, they are turned by that tooth's angle,
    ''' carried into the gear axis and view, and drawn as one spline with a pen built from the style
    ''' options.
    ''' </summary>
    Public Sub DrawSpiralPitchLines(ByVal g As Graphics, ByVal myPen As Pen, ByVal PitchDiameter As Double, ByVal ApexOffset As Double, ByVal Length As Double, ByVal myDB() As Double, ByVal intInvolute As Short, ByVal PitchAngle As Double, ByVal SpiralAngle As Double, ByVal Hand As Bevel.SpiralDirection, ByVal sngMateCompAngleRad As Single, ByVal sngShaftAngle As Single, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal NumOfTeeth As Short, ByVal Rotation As Single, ByVal OnTooth As Boolean, ByVal Scale As Single, ByVal in_mm As Single, ByVal B As Bevel)

        ' Nothing is drawn when myDB is Nothing.
        If myDB Is Nothing Then Exit Sub

        If blnMouseDownSmoothing = True Then
        End If

        If B.intNumOfSketches > 8 Then
            B.intNumOfSketches = B.intNumOfSketches + 1 - 1
        End If

        'Pre-Calculations
        Dim SinZy, CosZy, SinZx, CosZx, SinZz, CosZz As Single
        ' The mate compensation angle is used directly as radians, while the NS and EW view angles
        ' are converted from degrees; the NS sine is negated.
        SinZx = CSng(Sin(sngMateCompAngleRad))
        CosZx = CSng(Cos(sngMateCompAngleRad))
        SinZy = -CSng(Sin(sngNS * PI / 180))
        CosZy = CSng(Cos(sngNS * PI / 180))
        SinZz = CSng(Sin(sngEW * PI / 180))
        CosZz = CSng(Cos(sngEW * PI / 180))

        Dim PitchPt As Single
        PitchPt = PitchDiameter / 2
        Dim ptx As Single
        Dim pty As Single
        Dim ptz As Single

        ' pts0 has intNumOfSketches + 1 slots, because VB array bounds are inclusive, and is
        ' handed to DrawCircle3dRev2 at the end.
        Dim pts0(B.intNumOfSketches) As PointF

        SinZy = CSng(-Sin(sngNS * PI / 180))
        CosZy = CSng(Cos(sngNS * PI / 180))
        SinZz = CSng(Sin(sngEW * PI / 180))
        CosZz = CSng(Cos(sngEW * PI / 180))

        ' The hash code of the configured intensity becomes the alpha, which Color.FromArgb
        ' requires to be 0 to 255.
        Dim pl As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
        pl.Color = Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line)

        Dim PitchPoint0 As Double(,)

        ' B.Bevel_Type must be one of the four cases below; for any other value PitchPoint0 stays
        ' Nothing and the indexing that follows fails.
        Select Case B.Bevel_Type

            Case Bevel.BevelType.Oblavio_TruSpiral
                ' Moves the pitch point along the pitch cone by (sngFWFactor2 - 1) face widths:
                ' the cos part lengthens the apex distance and the sin part enlarges the radius.
                ' Example: factor 1.2, face width 10 and pitch angle 30° give a 2-unit shift, so
                ' the apex distance grows by 1.732 and the radius by 1.0.
                Dim dblApexToPitchDiameter As Double = B.dblApexToPitchDiameter + (objOptions.sngFWFactor2 - 1) * B.dblFaceWidth * Cos(B.dblPitchAngle * PI / 180)
                ' Holds half of B.dblPitchDiameter plus the radial shift, so this value is a
                ' radius.
                Dim dblPitchDiameter As Double = B.dblPitchDiameter / 2 + (objOptions.sngFWFactor2 - 1) * B.dblFaceWidth * Sin(B.dblPitchAngle * PI / 180)

                PitchPoint0 = GetSpiralGuidePointsTruSpiral(SpiralAngle, dblPitchDiameter, 0, dblApexToPitchDiameter, 0, 0, Hand.GetHashCode, Length, B.dblPitchAngle, B.intNumOfSketches)

            Case Bevel.BevelType.Straight
                Dim dblApexToPitchDiameter As Double = B.dblApexToPitchDiameter + (objOptions.sngFWFactor2 - 1) * B.dblFaceWidth * Cos(B.dblPitchAngle * PI / 180)
                Dim dblPitchDiameter As Double = B.dblPitchDiameter / 2 + (objOptions.sngFWFactor2 - 1) * B.dblFaceWidth * Sin(B.dblPitchAngle * PI / 180)

                ' Straight teeth use the same generator and the same shifted apex distance and
                ' radius, with the spiral angle forced to 0.
                PitchPoint0 = GetSpiralGuidePointsTruSpiral(0, dblPitchDiameter, 0, dblApexToPitchDiameter, 0, 0, Hand.GetHashCode, Length, B.dblPitchAngle, B.intNumOfSketches)

            Case Bevel.BevelType.Spiral
                ' Spiral and Zerol take their guide points from B alone, so the FWFactor2 shift
                ' above does not apply to them.
                PitchPoint0 = GetSpiralGuidePointsByCutterRadius(B)

            Case Bevel.BevelType.Zerol
                PitchPoint0 = GetSpiralGuidePointsByCutterRadius(B)

        End Select

        Dim dblSpiralAngle0 As Double = 0

        ' Rows 1, 2 and 3 of PitchPoint0 hold x, y and z, and each column is one sketch point; the
        ' tooth loop reads columns 0 to intNumOfSketches - 1.
        ptx = PitchPoint0(1, 0)
        pty = PitchPoint0(2, 0)
        ptz = PitchPoint0(3, 0)

        Dim MaxRadius0 As Double = Sqrt((ptx ^ 2) + (pty ^ 2) + (ptz ^ 2))

        Dim NumOfPnts As Short = myDB.Length

        Dim tc As Integer = 0
        Dim ang0 As Double = 0
        Dim MyPoints() As PointF = Nothing

        Dim Ptx1 As Single
        Dim Pty1 As Single
        Dim ptz1 As Single

        ' Rotation arrives in radians and is turned into degrees because it is added to the tooth
        ' angle, which is in degrees, for RotatePointSNG.
        Rotation = CSng(Rotation / PI * 180)

        Dim SinShaftAngle, CosShaftAngle, SinMateAngle, CosMateAngle As Single
        SinShaftAngle = CSng(Sin(sngShaftAngle * PI / 180))
        CosShaftAngle = CSng(Cos(sngShaftAngle * PI / 180))
        SinMateAngle = CSng(Sin(sngMateAngle * PI / 180))
        CosMateAngle = CSng(Cos(sngMateAngle * PI / 180))

        Dim dblX2, dblY1, dblZ1 As Double

        ' Teeth are evenly spaced: tooth tc sits at (tc - 1) / NumOfTeeth * 360 degrees, e.g. 0,
        ' 18, 36 … 342 for 20 teeth. With NumOfTeeth 0 no tooth line is drawn and only the circle
        ' remains.
        For tc = 1 To NumOfTeeth

            Dim sngAng As Single
            sngAng = CSng((tc - 1) / NumOfTeeth * 360)

            ' Resetting MyPoints makes each tooth its own spline instead of extending the previous
            ' tooth's points.
            MyPoints = Nothing
            For ind As Short = 0 To B.intNumOfSketches - 1

                ' x is negated before the tooth rotation, mirroring the guide points across the y
                ' axis.
                Ptx1 = -PitchPoint0(1, ind)
                Pty1 = PitchPoint0(2, ind)
                ptz1 = PitchPoint0(3, ind)

                ' Turns the point in the x-y plane about the origin by the tooth angle plus the
                ' part rotation.
                RotatePointSNG(Ptx1, Pty1, 0, 0, sngAng + Rotation)

                'Transpostion to Bevel Gear Axis
                dblY1 = ptz1 * SinShaftAngle + Ptx1 * CosShaftAngle
                ' Both dblY1 and dblZ1 read Ptx1 from before this step, and the old y becomes the
                ' new x, so these three lines must not be reordered with the ones below.
                dblZ1 = ptz1 * CosShaftAngle - Ptx1 * SinShaftAngle
                dblX2 = Pty1

                'Gear rotation
                Ptx1 = dblX2 * SinMateAngle + dblY1 * CosMateAngle
                ' Mate angle rotation in the x-y plane; pty is reused as its output.
                pty = (dblX2 * CosMateAngle - (dblY1 * SinMateAngle))
                ptz = dblZ1

                ptx = Ptx1

                ptx = ptx + Xc

                pty = pty + Yc

                ptz = ptz + Zc

                ' The view rotation comes after the offset by (Xc, Yc, Zc), so the gear is placed
                ' before the view is tilted.
                RotatePoint3d(ptx, pty, ptz, sngEW, sngNS, 1)

                If SpiralAngle < 0.01 Then
                    AddPoint(MyPoints, ptx, pty, Scale)  'Add points to pitch interection array
                Else
                    AddPoint(MyPoints, ptx, pty, Scale) 'Add points to pitch interection array
                End If

            Next

            ' Tension 0.5 draws a moderately rounded spline through the tooth's points.
            g.DrawCurve(pl, MyPoints, 0.5)

        Next tc

        ' DashPattern lengths are multiples of the pen width: short dash, gap, long dash, gap,
        ' short dash, gap. Only the circle drawn next uses it, because every tooth line is already
        ' drawn.
        Dim Dash0() As Single = {2, 2, 15, 2, 2, 2}
        pl.DashPattern = Dash0

        ' The pitch circle gets 60 points at tension 0.25, with the shaft angle negated and
        ' ApexOffset as the third center coordinate.
        DrawCircle3dRev2(g, pl, PitchDiameter, 0, 0, ApexOffset, sngMateAngle, -sngShaftAngle, Xc, Yc, Zc, 0, sngEW, sngNS, 60, Scale, 0.25, pts0)

        ' The pen was created in this method, so it is disposed here.
        pl.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one helix across the axial band Width1 to Width2 on a cylinder of diameter Diameter,
    ''' sampled at about 21 positions and drawn with myPen.
    ''' </summary>
    Public Sub DrawHelix3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal Diameter As Double, ByVal Width1 As Single, ByVal Width2 As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal HelixAngle As Double, ByVal Hand As HelixDirection, ByVal NumOfTeeth As Short, ByVal Rotation As Single, ByVal myShaftAngle As Double, ByVal Scale As Single)

        Dim Angle As Double
        Dim Points() As PointF = Nothing
        Dim Radius As Double = Diameter / 2
        Dim ptx, pty, ptz As Single

        Dim v As Double

        Dim Dist As Double = Width2 - Width1
        ' Divides the band into about 20 steps; the 0.00001 keeps the twentieth step just under
        ' the limit. Example: Width1 0 and Width2 10 give a step of 0.49999975 and 21 samples,
        ' from 0 to 9.999995.
        Dim incValue As Double = (Width2 - Width1) / (10 * 2 + 0.00001)
        For Dist = 0 To Width2 - Width1 Step incValue

            ' Axial position times tan(helix angle) is the arc length travelled around the
            ' cylinder, and 2π times arc over circumference turns it into radians, i.e. arc over
            ' radius. Example: diameter 50, helix 20° and position 10 give an arc of 3.64 and v ≈
            ' 0.146 rad.
            v = (Dist + Width1) * Tan(HelixAngle * PI / 180)
            v = 2 * PI * (v / (Diameter * PI))

            ' A 90° shaft angle goes through RotatePoint3dRev3 with Yc negated; any other angle
            ' builds the point around (Xc, Yc) with z as the axial position and uses
            ' RotatePoint3d. The two branches negate v for opposite hands.
            If myShaftAngle = 90 Then

                If Hand = HelixDirection.Left_Hand Then v = -v

                ' Angle is never assigned, so the phase comes only from Rotation, used here as
                ' radians, and the twist v.
                ptx = CSng(Radius * Cos(Angle - Rotation + v))
                pty = CSng(Radius * Sin(Angle - Rotation + v))

                Dim UD As Double()
                UD = RotatePoint3dRev3(ptx, pty, Width1 + Dist, Xc, -Yc, Zc, 0, myShaftAngle, 0, sngEW, sngNS)

                ptx = UD(0)
                pty = UD(1)

            Else

                If Hand = HelixDirection.Right_Hand Then v = -v

                ptx = CSng(Radius * Cos(Angle - Rotation + v) + Xc)
                pty = CSng(Radius * Sin(Angle - Rotation + v) + Yc)

                ptz = CSng(Dist + Width1 + Zc)

                RotatePoint3d(ptx, pty, ptz, sngEW, sngNS, 1)

            End If

            AddPoint(Points, ptx, pty, Scale)

        Next

        ' Without a tension argument DrawCurve uses 0.5.
        g.DrawCurve(myPen, Points)

    End Sub
    ''' <summary>
    ''' Projects one point, with X horizontal, Y vertical and gZc as depth, through the EW rotation
    ''' and then the NS rotation, and appends the scaled screen point to objPoints.
    ''' </summary>
    Public Sub AddPoint3d(ByRef objPoints() As PointF, ByVal X As Double, ByVal Y As Double, ByVal gXc As Double, ByVal gYc As Double, ByVal gZc As Double, ByVal EWd As Double, ByVal NSd As Double, ByVal Scale As Double)

        Dim Dim0 As Integer

        Dim x1 As Single
        Dim iX As Single
        Dim iY As Single
        Dim SinZz, CosZz As Single
        SinZz = CSng(Sin(EWd * PI / 180))
        CosZz = CSng(Cos(EWd * PI / 180))

        x1 = CSng(X * CosZz - (gZc) * SinZz)
        Dim y1 As Single
        y1 = CSng(X * SinZz + gZc * CosZz)
        Dim SinZy, CosZy As Single
        ' SinZy holds cos(NSd) and CosZy holds -sin(NSd), so iY works out to Y·cos(NS) +
        ' sin(NS)·y1.
        SinZy = CSng(Cos(NSd * PI / 180))
        CosZy = CSng(-Sin(NSd * PI / 180))

        iY = CSng(Y * SinZy - CosZy * y1)
        y1 = CSng(Y * CosZy + SinZy * y1)
        iX = CSng(x1)

        ' The array grows by one element per call through ReDim Preserve, which copies it each
        ' time; a Nothing array starts at length 1. Example: length 3 becomes length 4 and the
        ' point goes to index 3.
        If Not objPoints Is Nothing Then Dim0 = objPoints.Length
        ReDim Preserve objPoints(Dim0)
        objPoints(Dim0) = New PointF(CSng(iX * Scale), CSng(iY * Scale))

    End Sub
    ''' <summary>
    ''' Draws the arc from the start point's angle to the end point's angle as a flat circle at the
    ''' origin and tilts it about x by the cross shaft angle. The center, shaft angle, negated mate
    ''' compensation and view angles then go to RotatePoint3dRev3.
    ''' </summary>
    Public Sub DrawArc3dByCSERev4(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal ShaftAngle As Single, ByVal sngZX As Single, ByVal gXc As Double, ByVal gYc As Double, ByVal gZc As Double, ByVal sngCrossShaftAngleDEG As Single, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Short, ByVal Scale As Single, ByVal Direction As Short)

        ' gZc is negated before it reaches RotatePoint3dRev3, flipping the depth sign.
        gZc = -gZc
        Dim iX As Single
        Dim iY As Single
        Dim iZ As Single

        Dim y1, x1 As Single
        Dim z1 As Single

        Dim CrossSinShaftAngle As Single = CSng(Sin(sngCrossShaftAngleDEG * PI / 180))
        Dim CrossCosShaftAngle As Single = CSng(Cos(sngCrossShaftAngleDEG * PI / 180))

        Dim pts() As PointF = Nothing
        Dim startAngle As Double
        Dim endAngle As Double
        Dim incValue As Single
        Dim ang As Short

        Dim runAngle As Double
        ' The radius and the angles below are both taken about (gXc, gYc).
        Dim MaxRadius As Single = CSng(Sqrt(((Xs - gXc) ^ 2) + ((Ys - gYc) ^ 2)))

        startAngle = CalculateLineAngle(gXc, gYc, Xs, Ys)
        endAngle = CalculateLineAngle(gXc, gYc, Xe, Ye)

        ' When start and end give the same angle, nothing is drawn; only the Else branch samples
        ' the arc.
        If startAngle = endAngle Then
            startAngle = endAngle + 1
        Else

            ' Direction 1 sweeps toward increasing angles and lifts an end below the start by 360;
            ' any other value sweeps toward decreasing angles and lowers the end by 360. Example:
            ' start 350 and end 10 with Direction 1 give end 370 and a 20° span.
            If Direction = 1 Then
                If endAngle < startAngle Then endAngle = endAngle + 360
                incValue = CSng(endAngle - startAngle)
            Else
                If startAngle < endAngle Then endAngle = endAngle - 360
                incValue = CSng(startAngle - endAngle)
            End If

            ' Picks about one segment per 6° with at least 5 segments, then signs the step by
            ' Direction. Example: a 90° span gives 15 steps of 6°; a 20° span gives CShort(3.33) =
            ' 3, raised to 5, so 4° steps.
            ang = CShort(incValue / 6)
            If ang < 5 Then ang = 5
            incValue = incValue / ang * Direction

            ' Pushes the end 0.001° further in the sweep direction, so rounding in the For loop
            ' still reaches the end point.
            If startAngle > endAngle Then
                endAngle = endAngle - 0.001
            Else
                endAngle = endAngle + 0.001
            End If

            ' The bounds and the step are converted to radians, so runAngle feeds Cos and Sin
            ' directly.
            For runAngle = startAngle * PI / 180 To endAngle * PI / 180 Step incValue * PI / 180
                x1 = CSng(Cos(runAngle) * MaxRadius)
                y1 = CSng(Sin(runAngle) * MaxRadius)
                z1 = 0

                iX = x1
                ' With z1 at 0, this tilts the circle about the x axis: y is scaled by the cosine
                ' of the cross shaft angle, and the sine part becomes depth.
                iY = CrossCosShaftAngle * y1 - (CrossSinShaftAngle * z1)
                iZ = CrossCosShaftAngle * z1 + (CrossSinShaftAngle * y1)

                ' Only elements 0 and 1 of the returned array are used, as the screen x and y.
                Dim UD As Double() = RotatePoint3dRev3(iX, iY, iZ, gXc, gYc, gZc, 0, ShaftAngle, -sngMateCompAngleRad, sngEW, sngNS)

                AddPoint(pts, UD(0), UD(1), Scale)
            Next
            ' Nothing is drawn if no sample was added.
            If Not pts Is Nothing Then g.DrawCurve(myPen, pts, 0.25)

        End If

    End Sub

    ''' <summary>
    ''' Samples the arc like DrawArc3dByCSERev4, but the radius and angles are measured from the
    ''' origin rather than from (gXc, gYc). The flat circle goes to RotatePoint3dRev3 without a
    ''' cross-shaft tilt.
    ''' </summary>
    Public Sub DrawArc3dByCSERev3(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal ShaftAngle As Single, ByVal sngZX As Single, ByVal gXc As Double, ByVal gYc As Double, ByVal gZc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Short, ByVal Scale As Single, ByVal Direction As Short)

        gZc = -gZc

        Dim pts() As PointF = Nothing
        Dim startAngle As Double
        Dim endAngle As Double
        Dim incValue As Single
        Dim ang As Short

        Dim runAngle As Double
        Dim MaxRadius As Single
        MaxRadius = CSng(Sqrt((Xs ^ 2) + (Ys ^ 2)))
        startAngle = CalculateLineAngle(0, 0, Xs, Ys)
        endAngle = CalculateLineAngle(0, 0, Xe, Ye)

        If startAngle = endAngle Then
            startAngle = endAngle + 1
        Else

            If Direction = 1 Then
                If endAngle < startAngle Then endAngle = endAngle + 360
                incValue = CSng(endAngle - startAngle)
            Else
                If startAngle < endAngle Then endAngle = endAngle - 360
                incValue = CSng(startAngle - endAngle)
            End If

            Dim sngX As Single = 0
            Dim sngY As Single = 0

            Dim y1, x1 As Single

            Dim z1 As Single
            Dim CrossSinShaftAngle, CrossCosShaftAngle, SinShaftAngle, CosShaftAngle As Single

            CrossSinShaftAngle = CSng(Sin(sngZX * PI / 180))
            CrossCosShaftAngle = CSng(Cos(sngZX * PI / 180))

            SinShaftAngle = CSng(Sin(ShaftAngle * PI / 180))
            CosShaftAngle = CSng(Cos(ShaftAngle * PI / 180))

            Dim SinMateAngle As Single = CSng(Sin(sngMateCompAngleRad))
            Dim CosMateAngle As Single = CSng(Cos(sngMateCompAngleRad))

            Dim ix1, iy1, iz1, ex1 As Single

            'Rotate Gear ccw to face Workpiece
            SinMateAngle = CSng(Sin(sngMateCompAngleRad))
            CosMateAngle = CSng(Cos(sngMateCompAngleRad))

            iy1 = CSng(-Sin(sngY + sngNS * PI / 180))
            iz1 = CSng(Cos(sngY + sngNS * PI / 180))
            ix1 = CSng(Sin(sngX + sngEW * PI / 180))
            ex1 = CSng(Cos(sngX + sngEW * PI / 180))
            ang = CShort(incValue / 6)
            If ang < 5 Then ang = 5
            incValue = incValue / ang * Direction

            If startAngle > endAngle Then
                endAngle = endAngle - 0.001
            Else
                endAngle = endAngle + 0.001
            End If

            For runAngle = startAngle * PI / 180 To endAngle * PI / 180 Step incValue * PI / 180
                x1 = CSng(Cos(runAngle) * MaxRadius)
                y1 = CSng(Sin(runAngle) * MaxRadius)
                z1 = 0

                Dim UD As Double() = RotatePoint3dRev3(x1, y1, z1, gXc, gYc, gZc, 0, ShaftAngle, -sngMateCompAngleRad, sngEW, sngNS)

                AddPoint(pts, UD(0), UD(1), Scale)
            Next
            If Not pts Is Nothing Then g.DrawCurve(myPen, pts, 0.25)

        End If

    End Sub
    ''' <summary>
    ''' Draws the arc around (Xc, Yc) with every rotation written out inline: mate compensation in
    ''' x-y, shaft in x-z, cross shaft sngZX in x-y, then the EW and NS view turns.
    ''' </summary>
    Public Sub DrawArc3dByCSERev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal ShaftAngle As Single, ByVal sngZX As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal gXc As Double, ByVal gYc As Double, ByVal gZc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Short, ByVal Scale As Single, ByVal Direction As Short)

        gZc = -gZc

        Dim pts() As PointF = Nothing
        Dim startAngle As Double
        Dim endAngle As Double
        Dim incValue As Single
        Dim ang As Short

        Dim runAngle As Double
        Dim MaxRadius As Single
        MaxRadius = CSng(Sqrt((Xs - Xc) ^ 2 + (Ys - Yc) ^ 2))
        startAngle = CalculateLineAngle(Xc, Yc, Xs, Ys)
        endAngle = CalculateLineAngle(Xc, Yc, Xe, Ye)

        If startAngle = endAngle Then
            startAngle = endAngle + 1
        Else

            If Direction = 1 Then
                If endAngle < startAngle Then endAngle = endAngle + 360
                incValue = CSng(endAngle - startAngle)
            Else
                If startAngle < endAngle Then endAngle = endAngle - 360
                incValue = CSng(startAngle - endAngle)
            End If

            Dim sngX As Single = 0
            Dim sngY As Single = 0

            Dim y1, x1 As Single

            Dim z1 As Single
            Dim ix, iy, iz As Single
            Dim CrossSinShaftAngle, CrossCosShaftAngle, SinShaftAngle, CosShaftAngle As Single

            CrossSinShaftAngle = CSng(Sin(sngZX * PI / 180))
            CrossCosShaftAngle = CSng(Cos(sngZX * PI / 180))

            SinShaftAngle = CSng(Sin(ShaftAngle * PI / 180))
            CosShaftAngle = CSng(Cos(ShaftAngle * PI / 180))

            Dim SinMateAngle As Single = CSng(Sin(sngMateCompAngleRad))
            Dim CosMateAngle As Single = CSng(Cos(sngMateCompAngleRad))

            Dim SinNS, CosNS, SinEW, CosEW As Single

            'Rotate Gear ccw to face Workpiece
            SinMateAngle = CSng(Sin(sngMateCompAngleRad))
            CosMateAngle = CSng(Cos(sngMateCompAngleRad))

            ' sngX and sngY are 0, so these are just the view angles in radians, with the NS sine
            ' negated.
            SinNS = CSng(-Sin(sngY + sngNS * PI / 180))
            CosNS = CSng(Cos(sngY + sngNS * PI / 180))
            SinEW = CSng(Sin(sngX + sngEW * PI / 180))
            CosEW = CSng(Cos(sngX + sngEW * PI / 180))
            ang = CShort(incValue / 6)
            If ang < 5 Then ang = 5
            incValue = incValue / ang * Direction

            For runAngle = startAngle * PI / 180 To endAngle * PI / 180 Step incValue * PI / 180
                ' The sample lies on the circle around (Xc, Yc) at depth gZc, already negated
                ' above.
                x1 = CSng(Cos(runAngle) * MaxRadius + Xc)
                y1 = CSng(Sin(runAngle) * MaxRadius + Yc)
                z1 = CSng(gZc)

                ' x·cos + y·sin and y·cos − x·sin turn the point by minus the mate compensation
                ' angle in the counter-clockwise sense.
                ix = CosMateAngle * x1 + (SinMateAngle * y1)
                iy = CosMateAngle * y1 - (SinMateAngle * x1)
                iz = z1

                ' Shaft angle rotation in the x-z plane; y is unchanged.
                x1 = CosShaftAngle * ix + (SinShaftAngle * iz)
                y1 = iy
                z1 = CosShaftAngle * iz - (SinShaftAngle * ix)

                ix = CrossCosShaftAngle * x1 + (CrossSinShaftAngle * y1)
                iy = CrossCosShaftAngle * y1 - (CrossSinShaftAngle * x1)
                iz = z1

                ' Xc and Yc are added again after the rotations, on top of the center already used
                ' to build the sample.
                x1 = CSng(ix + Xc)
                y1 = CSng(iy + Yc)
                z1 = CSng(iz + 0)

                ' EW turn in x-z, then NS turn in y-z; both NS lines read iy and iz from before
                ' either assignment, and x1 and y1 end as the screen coordinates.
                ix = CSng(x1 * CosEW - (z1 * SinEW))
                iz = CSng(x1 * SinEW + (z1 * CosEW))
                iy = y1
                z1 = CSng(iy * SinNS + CosNS * iz)
                y1 = CSng(iy * CosNS - SinNS * iz)
                x1 = ix
                AddPoint(pts, x1, y1, Scale)

            Next
            If Not pts Is Nothing Then g.DrawCurve(myPen, pts, 0.25)

        End If

    End Sub
    ''' <summary>
    ''' Turns start, end and center together by RotationDEG about the origin, then samples the arc
    ''' in degrees. Each sample is offset by the center and (gXc, gYc), set at depth gZc and passed
    ''' through RotatePoint3d with the view angles.
    ''' </summary>
    Public Sub DrawArc3dByCSE(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char, ByVal Xs As Double, ByVal Ys As Double, ByVal Xe As Double, ByVal Ye As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal gXc As Double, ByVal gYc As Double, ByVal gZc As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal RotationDEG As Single, ByVal NumOfPnts As Short, ByVal Scale As Single, ByVal Direction As Short)

        Dim pts() As PointF = Nothing
        Dim startAngle As Double
        Dim endAngle As Double
        Dim incValue As Single
        Dim ang As Short
        Dim runAngle As Double
        Dim MaxRadius As Single
        Dim x1, y1, z1 As Single
        Dim SinY, CosY, SinX, CosX As Single

        x1 = CSng(Xs)
        y1 = CSng(Ys)
        ' The turned x1 and y1 are copied back over the start point, and the same is done for the
        ' end point and the center.
        RotatePointSNG(x1, y1, 0, 0, RotationDEG)
        Ys = y1
        Xs = x1

        x1 = CSng(Xe)
        y1 = CSng(Ye)
        RotatePointSNG(x1, y1, 0, 0, RotationDEG)
        Ye = y1
        Xe = x1

        x1 = CSng(Xc)
        y1 = CSng(Yc)
        RotatePointSNG(x1, y1, 0, 0, RotationDEG)
        Yc = y1
        Xc = x1

        SinY = CSng(Sin(sngNS * PI / 180))
        CosY = CSng(Cos(sngNS * PI / 180))
        SinX = CSng(Sin(sngEW * PI / 180))
        CosX = CSng(Cos(sngEW * PI / 180))

        'Get angle of start point & end point
        MaxRadius = CSng(Sqrt((Xs - Xc) ^ 2 + (Ys - Yc) ^ 2))

        startAngle = CalculateLineAngle(Xc, Yc, Xs, Ys)
        endAngle = CalculateLineAngle(Xc, Yc, Xe, Ye)
        If startAngle = endAngle Then
            startAngle = endAngle + 1
        Else

            If Direction = 1 Then
                If endAngle < startAngle Then endAngle = endAngle + 360
                incValue = CSng(endAngle - startAngle)
            Else
                If startAngle < endAngle Then endAngle = endAngle - 360
                incValue = CSng(startAngle - endAngle)
            End If

            ang = CShort(incValue / 6)
            If ang < 5 Then ang = 5
            incValue = incValue / ang * Direction

            ' This loop runs in degrees; conversion to radians happens inside Cos and Sin.
            For runAngle = startAngle To endAngle Step incValue
                ' Within one step of the end, runAngle is set to endAngle exactly, so the last
                ' sample lies on the end point and the next increment ends the loop. Example: 0 to
                ' 20 in 4° steps gives 0, 4 … 16, then 20 > 16 sets 20.
                If Direction = 1 Then
                    If runAngle > endAngle - incValue Then runAngle = endAngle
                Else
                    If runAngle < endAngle - incValue Then runAngle = endAngle

                End If

                x1 = CSng(Cos(runAngle * PI / 180) * MaxRadius)
                y1 = CSng(Sin(runAngle * PI / 180) * MaxRadius)
                x1 = CSng(x1 + Xc + gXc)
                y1 = CSng(y1 + Yc + gYc)
                z1 = CSng(gZc)

                ' The x1 and y1 left by the view rotation are what gets appended.
                RotatePoint3d(x1, y1, z1, sngEW, sngNS, 1)
                AddPoint(pts, x1, y1, Scale)
            Next
            If Not pts Is Nothing Then g.DrawCurve(myPen, pts, 0.25)

        End If

    End Sub
    ''' <summary>
    ''' Draws a full circle of diameter Dia around (Xc, Yc) at depth Zc, tilted about x by
    ''' sngMateAngle and turned by the view angles. It can optionally fill the circle with a
    ''' translucent brush and mark the center.
    ''' </summary>
    Public Sub DrawCircle3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal Dia As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, Optional ByVal CenterMark As Boolean = False, Optional ByVal Transperent As Integer = 0)

        Dim ptx As Single
        Dim pty As Single
        Dim ptz As Single
        Dim ptx0 As Single
        Dim pty0 As Single
        Dim ptz0 As Single

        Dim pts() As PointF = Nothing
        Dim ang As Double

        Dim Rad As Single

        Dim TA, TB, TC, TD As Single
        Dim SinZx, CosZx As Single
        SinZx = CSng(Sin(sngMateAngle * PI / 180))
        CosZx = CSng(Cos(sngMateAngle * PI / 180))

        TC = CSng(-Sin(sngNS * PI / 180))
        TD = CSng(Cos(sngNS * PI / 180))
        TA = CSng(Sin(sngEW * PI / 180))
        TB = CSng(Cos(sngEW * PI / 180))

        Rad = CSng(Dia / 2)
        ang = 2 * PI / NumOfPnts
        Dim Xang, EndAngle As Single
        Dim iAng As Single
        ' The limit is half a step past 2π, so the sample at 2π, which repeats the first point and
        ' closes the curve, survives Single rounding. Example: NumOfPnts 60 gives 6° steps up to
        ' 363°, so 61 samples from 0° to 360°.
        EndAngle = CSng(2 * PI + PI / NumOfPnts)
        iAng = CSng(ang)
        For Xang = 0 To EndAngle Step iAng

            ptx = CSng(Cos(Xang) * Rad + Xc)
            pty = CSng(Sin(Xang) * Rad + Yc)
            ' Tilt about x by the mate angle, with Zc as depth; ptz must read pty before pty is
            ' overwritten.
            ptz = CSng(CosZx * Zc + SinZx * pty)
            pty = CSng(CosZx * pty - SinZx * Zc)
            ptz0 = ptz
            ' Because TA and TB appear negated, ptx0 = x·cos(EW) + z·sin(EW) and ptz0 = x·sin(EW)
            ' − z·cos(EW).
            ptx0 = ptx * TB - ptz0 * -TA
            ptz0 = ptx * TA + ptz0 * -TB
            pty0 = pty
            ' With TC = −sin(NS), the screen y becomes y·cos(NS) + sin(NS)·ptz0.
            ptz = pty * TC + TD * ptz0
            pty = pty * TD - TC * ptz0
            pty0 = pty
            AddPoint(pts, ptx0, pty0, Scale)

        Next
        g.DrawCurve(myPen, pts, Tension)
        ' A positive Transperent is the fill alpha, which must be 0 to 255; the polygon joins the
        ' samples with straight chords, not the spline.
        If Transperent > 0 Then
            Dim SB As New SolidBrush(Color.FromArgb(Transperent, myPen.Color))
            g.FillPolygon(SB, pts, Drawing2D.FillMode.Alternate)
            SB.Dispose()
        End If
        If CenterMark Then DrawCenterPoint2DRev2(g, CSng(Xc), CSng(Yc), CSng(Zc), 0, sngEW, sngNS, Scale)
    End Sub
    ''' <summary>
    ''' Draws the spline only when at least one point lies strictly inside the clip bounds and there
    ''' is more than one point. Points exactly on an edge count as outside; e.g. with a clip from 0
    ''' to 100 in x, a point at x = 100 does not count.
    ''' </summary>
    Public Sub DrawCurveCI(ByVal G As Graphics, ByVal myPen As Pen, ByVal Points() As PointF, ByVal Tension As Single)
        Dim tp As PointF
        Dim InPnts As Boolean = False
        Dim L As Single = G.ClipBounds.Left
        Dim r As Single = G.ClipBounds.Right
        Dim t As Single = G.ClipBounds.Top
        Dim b As Single = G.ClipBounds.Bottom

        For Each tp In Points
            If tp.X < r And tp.X > L Then
                If tp.Y > t And tp.Y < b Then
                    InPnts = True
                    Exit For
                Else
                    If InPnts = True Then Exit For
                End If
            End If
        Next
        If InPnts = True Then
            If Points.Length > 1 Then G.DrawCurve(myPen, Points, Tension)

        End If

    End Sub
    ''' <summary>
    ''' Transforms both endpoints alike and draws a straight line between them. Depths are negated,
    ''' then each point is turned in x-y by the scaled rotation, in x-z by sngZY, in x-y by sngZX,
    ''' shifted by (xc, yc) and turned by the view angles with zc added to depth.
    ''' </summary>
    Public Sub DrawLine3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myRotationRadians As Single, ByVal Scale As Single, Optional ByVal Direction As Short = DepthMode.CR_CT)
        Dim TA, TC, TD, TE, TF As Single
        Dim A, B, C, D, E, F As Single
        Dim SinZx, CosZx, SinYx, CosYx As Single

        zc = -zc
        z1 = -z1
        z2 = -z2

        SinZx = CSng(Sin(sngZX * PI / 180))
        CosZx = CSng(Cos(sngZX * PI / 180))
        SinYx = CSng(Sin(sngZY * PI / 180))
        CosYx = CSng(Cos(sngZY * PI / 180))

        'Rotate the points
        myRotationRadians = (myRotationRadians * -Direction)

        ' The angle used is myRotationRadians times −Direction, applied to both endpoints with the
        ' standard counter-clockwise formula.
        A = CSng(Cos(myRotationRadians) * x1 - (Sin(myRotationRadians) * y1))
        B = CSng(Sin(myRotationRadians) * x1 + (Cos(myRotationRadians) * y1))
        C = CSng(z1)
        D = CSng(Cos(myRotationRadians) * x2 - (Sin(myRotationRadians) * y2))
        E = CSng(Sin(myRotationRadians) * x2 + (Cos(myRotationRadians) * y2))
        F = CSng(z2)
        x1 = CSng(CosYx * A + SinYx * C)
        y1 = B
        z1 = CSng(CosYx * C - SinYx * A)
        x2 = CSng(CosYx * D + SinYx * F)
        y2 = E
        z2 = CSng(CosYx * F - SinYx * D)

        A = CSng(CosZx * x1 + SinZx * y1)
        B = CSng(CosZx * y1 - SinZx * x1)
        C = CSng(z1)
        D = CSng(CosZx * x2 + SinZx * y2)
        E = CSng(CosZx * y2 - SinZx * x2)
        F = CSng(z2)
        x1 = A + xc
        x2 = D + xc
        B = CSng(B + yc)
        E = CSng(E + yc)

        TE = CSng(-Sin(sngNS * PI / 180))
        TF = CSng(Cos(sngNS * PI / 180))
        TC = CSng(Sin(sngEW * PI / 180))
        TD = CSng(Cos(sngEW * PI / 180))

        ' The EW turn uses depth plus zc; C and F become the turned depths for the NS step.
        A = CSng(x1 * TD - (z1 + zc) * TC)
        C = CSng(x1 * TC + (z1 + zc) * TD)
        D = CSng(x2 * TD - (z2 + zc) * TC)
        F = CSng(x2 * TC + (z2 + zc) * TD)
        ' TA holds the new y so the depth line can still read the old B; the same pattern follows
        ' for the second endpoint.
        TA = B * TF - C * TE
        C = B * TE + C * TF
        B = TA
        TA = E * TF - F * TE
        F = E * TE + F * TF
        E = TA

        ' Only the turned x and y of each endpoint are drawn, scaled by Scale.
        g.DrawLine(myPen, A * Scale, B * Scale, D * Scale, E * Scale)
    End Sub
    ''' <summary>
    ''' Traces a point of a circle of radius DiaWorm / 2 while Xang runs over dblRevs turns. The
    ''' point's distance CenterDistance − Rad·cos(Xang) is swung about the x axis by
    ''' Xang·Threads/Teeth, and the path then goes through tooth, mate and view rotations before
    ''' drawing.
    ''' </summary>
    Public Sub DrawCycloidalHelix(ByVal g As Graphics, ByVal myPen As Pen, ByVal DiaWorm As Double, ByVal CenterDistance As Double, ByVal ZDistance As Double, ByVal Threads As Integer, ByVal Teeth As Integer, ByVal dblRevs As Double, ByVal sngStartAngle As Single, intDirection As Integer, blnCCW As Boolean, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngle As Single, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngToothRotation As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single)

        ' The point count scales with the revolutions, with a floor of 60, and the Double product
        ' is rounded into the Integer. Example: 36 with 3 turns gives 108, while 36 with 1 turn is
        ' raised to 60.
        NumOfPnts = NumOfPnts * dblRevs
        If NumOfPnts < 60 Then NumOfPnts = 60
        Dim ptx As Single
        Dim pty As Single
        Dim ptz As Single

        Dim pts() As PointF = Nothing
        Dim ang As Double

        Dim SinY, CosY, SinX, CosX As Single
        Dim SinShaftAngle, CosShaftAngle As Single

        Dim SinMateAngle, CosMateAngle As Single

        ' sngMateCompAngle is added as radians and sngToothRotation is converted from degrees; the
        ' sum turns points in the y-z plane.
        SinShaftAngle = CSng(Sin(sngMateCompAngle + sngToothRotation * PI / 180))
        CosShaftAngle = CSng(Cos(sngMateCompAngle + sngToothRotation * PI / 180))

        ' CosY holds −sin(NS), SinY cos(NS), CosX sin(EW) and SinX cos(EW), and the view formulas
        ' below use them with those values.
        CosY = CSng(-Sin(sngNS * PI / 180))
        SinY = CSng(Cos(sngNS * PI / 180))
        CosX = CSng(Sin(sngEW * PI / 180))
        SinX = CSng(Cos(sngEW * PI / 180))

        SinMateAngle = CSng(Sin(sngMateAngle * PI / 180))
        CosMateAngle = CSng(Cos(sngMateAngle * PI / 180))

        Dim Rad As Single

        Dim x1, y1, z1 As Single
        Rad = CSng(DiaWorm / 2)

        ang = 2 * PI / NumOfPnts
        Dim iAng As Single
        Dim incang As Double
        ' incang equals Threads / Teeth; e.g. 2 threads and 40 teeth give 0.05, so 20 turns of
        ' Xang swing the point once around.
        incang = 1 / (Teeth / Threads)

        Dim Xang, EndAngle As Single
        Dim intCCW As Int16 = 1
        If blnCCW = True Then intCCW = -1
        EndAngle = CSng(2 * PI * dblRevs)
        iAng = CSng(ang)
        For Xang = 0 To EndAngle Step iAng

            ' intDirection sets the sign of z and x, and intCCW further flips x.
            ptz = CSng((CenterDistance - Rad * Cos(Xang)) * Sin(Xang * incang) * (-intDirection))
            pty = CSng((CenterDistance - Rad * Cos(Xang)) * Cos(Xang * incang))
            ptx = CSng(Sin(Xang) * Rad * intDirection * intCCW)

            'Transpostion to Bevel Gear Axis
            z1 = CosShaftAngle * ptz + SinShaftAngle * pty
            y1 = CosShaftAngle * pty - SinShaftAngle * ptz

            'Translate points
            ptx = CSng(ptx + Xc)
            ' Adding CenterDistance to y moves the axis the points were swung about to that
            ' distance from the origin.
            pty = CSng(y1 + Yc + CenterDistance)
            ptz = CSng(z1 + Zc)

            'Gear rotation
            x1 = ptx * CosMateAngle + pty * SinMateAngle
            y1 = ptx * -SinMateAngle + pty * CosMateAngle
            z1 = ptz
            ' x is negated after the mate rotation, mirroring the path.
            ptx = -x1
            pty = y1
            ptz = z1

            ' Screen x is x·cos(EW) − z·sin(EW), and screen y becomes y·cos(NS) + sin(NS)·z1.
            x1 = ptx * SinX - ptz * CosX
            z1 = ptx * CosX + ptz * SinX
            y1 = pty
            y1 = y1 * SinY - CosY * z1
            pty = y1
            ptx = x1

            AddPoint(pts, ptx, pty, Scale)  'Add points to array

        Next
        ' Draws only with more than two samples.
        If pts.Length > 2 Then g.DrawCurve(myPen, pts, Tension)

    End Sub
    ''' <summary>
    ''' Draws one worm thread as a helix of radius DiaWorm / 2 that advances dblPitch per turn over
    ''' dblRevs turns from sngStartAngle degrees. It then goes through the same tooth, mate,
    ''' translation and view steps as DrawCycloidalHelix.
    ''' </summary>
    Public Sub DrawHelixWormGearTeethLines(ByVal g As Graphics, ByVal myPen As Pen, ByVal DiaWorm As Double, ByVal CenterDistance As Double, ByVal ZDistance As Double, ByVal dblPitch As Double, ByVal dblRevs As Double, ByVal sngStartAngle As Single, intDirection As Integer, blnCCW As Boolean, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngle As Single, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngToothRotation As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single)

        NumOfPnts = NumOfPnts * dblRevs
        If NumOfPnts < 60 Then NumOfPnts = 60
        Dim ptx As Single
        Dim pty As Single
        Dim ptz As Single

        Dim pts() As PointF = Nothing
        Dim ang As Double

        Dim SinY, CosY, SinX, CosX As Single
        Dim SinShaftAngle, CosShaftAngle As Single

        Dim SinMateAngle, CosMateAngle As Single

        SinShaftAngle = CSng(Sin(sngMateCompAngle + sngToothRotation * PI / 180))
        CosShaftAngle = CSng(Cos(sngMateCompAngle + sngToothRotation * PI / 180))

        CosY = CSng(-Sin(sngNS * PI / 180))
        SinY = CSng(Cos(sngNS * PI / 180))
        CosX = CSng(Sin(sngEW * PI / 180))
        SinX = CSng(Cos(sngEW * PI / 180))

        SinMateAngle = CSng(Sin(sngMateAngle * PI / 180))
        CosMateAngle = CSng(Cos(sngMateAngle * PI / 180))

        Dim Rad As Single

        Dim x1, y1, z1 As Single
        Rad = CSng(DiaWorm / 2)

        ang = 2 * PI / NumOfPnts

        Dim Xang, EndAngle As Single
        Dim intCCW As Int16 = 1
        If blnCCW = True Then intCCW = -1
        EndAngle = CSng(2 * PI * dblRevs)
        Dim iAng As Single
        iAng = CSng(ang)
        For Xang = 0 To EndAngle Step iAng

            ' The start angle is in degrees and its sign follows intDirection; intCCW mirrors x.
            ptx = CSng(Cos(Xang + PI * sngStartAngle * intDirection / 180) * Rad * intCCW)
            pty = CSng(Sin(Xang + PI * sngStartAngle * intDirection / 180) * Rad * intDirection)
            ' Axial advance is one pitch per 2π of Xang and negative for intDirection 1. Example:
            ' pitch 5 over 2 turns runs z from 0 to −10.
            ptz = CSng((Xang / (2 * PI)) * dblPitch * (-intDirection))
            ' The thread is centered at y = −CenterDistance, so the y-z rotation below turns it
            ' about the axis at y = 0; adding CenterDistance during translation restores the
            ' offset.
            pty = CSng(-CenterDistance + pty)

            'Transpostion to Bevel Gear Axis
            z1 = CosShaftAngle * ptz + SinShaftAngle * pty
            y1 = CosShaftAngle * pty - SinShaftAngle * ptz

            'Translate points
            ptx = CSng(ptx + Xc)
            pty = CSng(y1 + Yc + CenterDistance)
            ptz = CSng(z1 + Zc)

            'Gear rotation
            x1 = ptx * CosMateAngle + pty * SinMateAngle
            y1 = ptx * -SinMateAngle + pty * CosMateAngle
            z1 = ptz
            ptx = -x1
            pty = y1
            ptz = z1

            x1 = ptx * SinX - ptz * CosX
            z1 = ptx * CosX + ptz * SinX
            y1 = pty
            y1 = y1 * SinY - CosY * z1
            pty = y1
            ptx = x1

            AddPoint(pts, ptx, pty, Scale)  'Add points to array

        Next
        ' The whole thread is drawn as one spline with the given tension.
        g.DrawCurve(myPen, pts, Tension)

    End Sub

End Module

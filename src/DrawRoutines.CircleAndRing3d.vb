' Turns gear geometry into curves drawn on screen. Worm thread paths, helices, circles, ellipses,
' splines and ring faces are sampled as 3D points and pushed through a chain of rotations and
' offsets. Only the resulting X and Y are passed to AddPoint with Scale and drawn as GDI+ cardinal
' curves. Most routines share one chain: local shaping turns (mate component, ZY, ZX, cross
' shaft), then the Xc/Yc/Zc offset, then the EW turn about Y and the NS tilt of Y, with EW and NS
' always in degrees. The circle routines hand their point arrays back through circlePoints, and
' DrawRingFace3dRev2 reuses these to fill a ring whose opacity comes from ThisSideOfZero, while
' the arc routines work purely in 2D.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Math

Partial Module DrawRoutines
    ''' <summary>
    ''' Traces one thread of a worm whose pitch radius grows away from the throat. DegI walks round
    ''' the worm axis in 10 degree steps. Deg is the matching turn of the gear, DegI times threads
    ''' over teeth, and it sets both the thread's axial position on the gear pitch circle and how
    ''' far the radius has opened.
    ''' </summary>
    Public Sub DrawDoubleEnvelopingWormPath(ByVal g As Graphics, ByVal myPen As Pen, ByVal ZDistance As Double, ByVal WGS As WormGearSet, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngToothRotation As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, ByVal sngStartAngleRad As Single, ByVal intDirection As Integer)
        Dim myPoints() As PointF = Nothing
        Dim WormActiveSectorDeg As Double
        ' The loop stops once the gear turn passes this angle, atan of worm length over gear pitch
        ' diameter. With a ratio of 0.5 it is about 26.57 degrees, so with 1 thread and 30 teeth
        ' DegI runs 0 to 800 and 81 points are added. The last point lies just past the sector
        ' because the test sits at the top of the loop.
        WormActiveSectorDeg = Atan(WGS.dblWormLength / WGS.dblPitchDiameter) / DegToRad
        Dim DegI As Double
        Dim Deg As Double
        Dim ToothStep As Double = 10
        Dim PitchRadius As Double
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim s As Single
        Dim e As Single
        Dim c As Single
        Dim a As Single
        Dim b As Single
        Dim Z As Single
        ' sngMateAngle goes straight into Sin and Cos here, so it must already be in radians,
        ' while sngNS and sngEW are degrees converted with DegToRad.
        s = Sin(sngMateAngle)
        e = Cos(sngMateAngle)
        ' Z holds the negated NS sine, which sets the sign of the depth term in the final Y
        ' projection.
        Z = -Sin(sngNS * DegToRad)
        a = Cos(sngNS * DegToRad)
        b = Sin(sngEW * DegToRad)
        c = Cos(sngEW * DegToRad)
        Dim AngleStep As Double = (360 * DegToRad) / NumOfPnts
        Dim WormRadius As Single
        Dim Xw As Single
        Dim Yw As Single
        Dim Zw As Single

        WormRadius = WGS.dblWormPitchDiameter / 2
        Dim WormDirection As Short = 1
        ' A left-hand gear mirrors X, reversing the winding of the thread; intDirection mirrors X
        ' as well and also flips the axial Zw.
        If WGS.Direction_Gear = WormGearSet.Direction.Left_hand Then WormDirection = -1

        Dim startRadius As Single
        Dim GearPitchRadius As Single
        startRadius = WGS.dblWormPitchDiameter / 2
        GearPitchRadius = WGS.dblPitchDiameter / 2
        Do Until Deg > WormActiveSectorDeg
            Deg = DegI * WGS.intThreads / WGS.intNumberOfTeeth

            ' At Deg 0 the radius equals the worm pitch radius, and it grows by the gear radius
            ' times (1 - cos Deg). For a gear pitch radius of 50 and Deg 26.67 that adds about
            ' 5.3, which gives the hourglass outline.
            PitchRadius = startRadius + (GearPitchRadius - Cos(Deg * DegToRad) * GearPitchRadius)
            Xw = Sin(DegI * DegToRad + sngStartAngleRad) * PitchRadius * intDirection * WormDirection
            Yw = -Cos(DegI * DegToRad + sngStartAngleRad) * PitchRadius
            Zw = Sin(Deg * DegToRad) * GearPitchRadius * intDirection

            ' Turns the point about the worm's own axis by the mate angle in the XY plane before
            ' the view rotations.
            X1 = Xw * e - Yw * s
            Y1 = Xw * s + Yw * e
            Xw = X1
            Yw = Y1
            Zw = Zw

            ' ZDistance moves the worm along depth and Xc moves it across before the EW turn about
            ' Y; X1 becomes screen X and Z1 is the depth fed to the NS step.
            X1 = (Xw + Xc) * c - (Zw + ZDistance) * b
            Z1 = (Xw + Xc) * b + (Zw + ZDistance) * c
            Xw = X1
            Y1 = Yw
            ' Only Y is tilted by NS and the depth is then dropped, so the projection is
            ' orthographic: screen Y mixes the offset Y with the EW depth.
            Yw = (Y1 + Yc) * a - Z * Z1
            Xw = Xw
            ' Each sample goes to AddPoint with Scale, building up the array that starts as
            ' Nothing.
            AddPoint(myPoints, Xw, Yw, Scale)
            DegI += ToothStep
        Loop
        ' The points form an open cardinal spline; a Tension of 0 would draw straight segments
        ' between samples.
        g.DrawCurve(myPen, myPoints, Tension)
    End Sub


    ''' <summary>
    ''' Draws a cylindrical helix of diameter DiaWorm that advances dblPitch along depth per
    ''' revolution for dblRevs revolutions, through the same mate, offset, EW and NS chain as the
    ''' worm path.
    ''' </summary>
    Public Sub DrawHelixByPitchAndRevolutions(ByVal g As Graphics, ByVal myPen As Pen, ByVal DiaWorm As Double, ByVal CenterDistance As Double, ByVal ZDistance As Double, ByVal dblPitch As Double, ByVal dblRevs As Double, ByVal sngStartAngleRad As Single, ByVal intDirection As Integer, ByVal blnCCW As Boolean, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal sngToothRotation As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single)
        ' NumOfPnts is scaled by the revolutions and then floored at 60, and AngleStep below is a
        ' full turn divided by that new count, so the total number of samples grows with the
        ' square of dblRevs. For example, 36 points and 2.5 revolutions give 90, a 4 degree step,
        ' and about 226 samples over 900 degrees.
        NumOfPnts = NumOfPnts * dblRevs
        If NumOfPnts < 60 Then NumOfPnts = 60
        Dim myPoints() As PointF = Nothing
        Dim Deg As Single
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single

        Dim s As Single
        Dim e As Single
        Dim c As Single
        Dim a As Single
        Dim b As Single
        Dim Z As Single
        s = Sin(sngMateAngle)
        e = Cos(sngMateAngle)
        Z = -Sin(sngNS * DegToRad)
        a = Cos(sngNS * DegToRad)
        b = Sin(sngEW * DegToRad)
        c = Cos(sngEW * DegToRad)
        Dim AngleStep As Double = (360 * DegToRad) / NumOfPnts
        Dim WormRadius As Single
        Dim Xw As Single
        Dim Yw As Single
        Dim Zw As Single

        WormRadius = DiaWorm / 2
        Dim WormDirection As Short = 1
        ' When blnCCW is False, X is mirrored, giving the opposite hand; intDirection flips Y, Z
        ' and the sign of the start angle together.
        If blnCCW = False Then WormDirection = -1
        For Deg = 0 To 360 * DegToRad * dblRevs Step AngleStep
            Xw = Cos(Deg + intDirection * sngStartAngleRad) * WormRadius * WormDirection
            Yw = Sin(Deg + intDirection * sngStartAngleRad) * WormRadius * intDirection
            ' Axial travel is the fraction of a revolution covered times the pitch, so after one
            ' full turn Zw equals dblPitch, or its negative when intDirection is -1.
            Zw = Deg / (360 * DegToRad) * dblPitch * intDirection

            X1 = Xw * e - Yw * s
            Y1 = Xw * s + Yw * e
            Xw = X1
            Yw = Y1
            Zw = Zw

            X1 = (Xw + Xc) * c - (Zw + ZDistance) * b
            Z1 = (Xw + Xc) * b + (Zw + ZDistance) * c
            Xw = X1
            Y1 = Yw
            Yw = (Y1 + Yc) * a - Z * Z1

            Xw = Xw
            AddPoint(myPoints, Xw, Yw, Scale)
        Next
        g.DrawCurve(myPen, myPoints, Tension)
    End Sub

    ''' <summary>
    ''' Returns one model point after the shared chain: the mate component turn in XY (radians), the
    ''' ZY turn mixing X and Z, the ZX turn in XY, the Xc/Yc/Zc offset, then EW about Y and NS about
    ''' X. Indexes 0 and 1 hold screen X and Y, and index 2 holds the remaining depth.
    ''' </summary>
    Public Function RotatePoint3dRev2(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single) As Double()
        Dim vResults(2) As Double
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim AxisOffset1 As Single
        Dim AxisOffset2 As Single
        Dim sinZX As Single
        Dim cosZX As Single
        Dim sinZY As Single
        Dim cosZY As Single
        Dim sinMCar As Single
        Dim cosMCar As Single
        Dim sinNS As Single
        Dim sinEW As Single
        Dim cosNS As Single
        Dim cosEW As Single

        ' Both axis offsets are zero, so the EW and NS angles are used exactly as given.
        AxisOffset1 = 0
        AxisOffset2 = 0
        sinZX = Sin(sngZX * DegToRad)
        cosZX = Cos(sngZX * DegToRad)
        sinZY = Sin(sngZY * DegToRad)
        cosZY = Cos(sngZY * DegToRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)
        ' The NS sine is stored negated, so the last step turns the opposite way to a plain
        ' rotation about X by the same angle.
        sinNS = -Sin(AxisOffset2 + sngNS * DegToRad)
        cosNS = Cos(AxisOffset2 + sngNS * DegToRad)
        sinEW = Sin(AxisOffset1 + sngEW * DegToRad)
        cosEW = Cos(AxisOffset1 + sngEW * DegToRad)


        Dim aX As Single
        Dim aY As Single
        Dim aZ As Single


        ' Rotate mate component
        X1 = X * cosMCar + Y * sinMCar
        Y1 = Y * cosMCar - X * sinMCar
        Z1 = Z

        ' Rotate cosZY about the y-axis
        aX = X1 * cosZY + Z1 * sinZY
        aY = Y1
        aZ = Z1 * cosZY - X1 * sinZY

        ' Rotate cosZX about the z-axis
        X1 = aX * cosZX + aY * sinZX
        Y1 = aY * cosZX - aX * sinZX
        Z1 = aZ

        'OFFSET CONTRIBUTION
        aX = X1 + Xc
        ' The offset is added after the local rotations but before EW and NS, so Xc, Yc and Zc
        ' place the part without being turned by its own angles, yet they still swing with the
        ' view.
        aY = Y1 + Yc
        aZ = Z1 + Zc

        'Rotate about the Y axis EW
        X1 = aX * cosEW - aZ * sinEW
        Z1 = aX * sinEW + aZ * cosEW
        Y1 = aY

        'Rotate about the X axis NS
        vResults(0) = X1
        vResults(2) = Y1 * sinNS + cosNS * Z1
        vResults(1) = Y1 * cosNS - sinNS * Z1

        RotatePoint3dRev2 = vResults
    End Function

    ''' <summary>
    ''' Variant of RotatePoint3dRev2 for crossed shafts. After the mate component turn,
    ''' sngShaftAngle mixes X and Z, and then sngMateAngle turns within the plane of the new X and
    ''' the kept Y; both of these angles are in degrees. The same offset, EW and NS steps follow.
    ''' </summary>
    Public Function RotatePoint3dRev3(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngShaftAngle As Single, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single) As Double()
        Dim vResults(2) As Double
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim sinMCar As Single
        Dim cosMCar As Single
        Dim sinNS As Single
        Dim sinEW As Single
        Dim cosNS As Single
        Dim cosEW As Single


        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)
        sinNS = -Sin(sngNS * DegToRad)
        cosNS = Cos(sngNS * DegToRad)
        sinEW = Sin(sngEW * DegToRad)
        cosEW = Cos(sngEW * DegToRad)

        ' Rotate mate component
        X1 = X * cosMCar + Y * sinMCar
        Y1 = Y * cosMCar - X * sinMCar
        Z1 = Z


        Dim aX As Single
        Dim aY As Single
        Dim aZ As Single

        Dim sinSA As Single
        Dim cosSA As Single

        sinSA = Sin(sngShaftAngle * DegToRad)
        cosSA = Cos(sngShaftAngle * DegToRad)

        'Rotate about x-axis
        a = Z1 * sinSA + X1 * cosSA 'R10
        ' This step mixes X and Z and keeps Y in c. With a shaft angle of 90, a = Z and b = -X, so
        ' a point on +X moves to negative depth.
        b = Z1 * cosSA - X1 * sinSA   'R12
        c = Y1                  'R11
        'Rotate about z-axis
        Dim sinMA As Single
        Dim cosMA As Single

        sinMA = Sin(sngMateAngle * DegToRad)
        cosMA = Cos(sngMateAngle * DegToRad)

        ' With a mate angle of 0 this reduces to X1 = a and Y1 = c, so the point keeps its
        ' shaft-turned X and its original Y, while Z1 takes the depth b.
        X1 = c * sinMA + a * cosMA      'R00
        Y1 = c * cosMA - a * sinMA    'R02
        Z1 = b               'R01

        aX = X1 + Xc
        aY = Y1 + Yc
        aZ = Z1 + Zc

        'Rotate about the Y axis EW
        X1 = aX * cosEW - aZ * sinEW
        Z1 = aX * sinEW + aZ * cosEW
        Y1 = aY

        'Rotate about the X axis NS
        vResults(0) = X1
        vResults(2) = Y1 * sinNS + cosNS * Z1
        vResults(1) = Y1 * cosNS - sinNS * Z1

        RotatePoint3dRev3 = vResults
    End Function

    ''' <summary>
    ''' Projects a flat list of profile points, stored as x, y pairs in mySpline and shifted by X
    ''' and minus Y at depth Z, through the shared chain. The result is drawn with DrawCurveCI and
    ''' the projected array is returned through circlePoints.
    ''' </summary>
    Public Sub DrawSpline2D(ByVal g As Graphics, ByVal myPen As Pen, ByVal mySpline() As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal MajorAxis As Double, ByVal sngMateAngle As Single, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single, ByVal Tension As Single, ByRef circlePoints() As PointF, ByVal blnDrawClosingLine As Boolean)
        Dim myPoints() As PointF = Nothing
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim AxisOffset1 As Single
        Dim AxisOffset2 As Single
        Dim sinZX As Single
        Dim cosZX As Single
        Dim sinZY As Single
        Dim cosZY As Single
        Dim sinMCar As Single
        Dim cosMCar As Single
        Dim sinNS As Single
        Dim sinEW As Single
        Dim cosNS As Single
        Dim cosEW As Single
        Dim cosGAMMA As Single

        AxisOffset1 = 0
        AxisOffset2 = 0
        sinZX = Sin(sngZX * DegToRad)
        cosZX = Cos(sngZX * DegToRad)
        sinZY = Sin(sngZY * DegToRad)
        cosZY = Cos(sngZY * DegToRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)
        sinNS = -Sin(AxisOffset2 + sngNS * DegToRad)
        cosNS = Cos(AxisOffset2 + sngNS * DegToRad)
        sinEW = Sin(AxisOffset1 + sngEW * DegToRad)
        cosEW = Cos(AxisOffset1 + sngEW * DegToRad)

        cosGAMMA = Cos(MajorAxis * DegToRad * 1)
        Dim aX As Single
        Dim aY As Single
        Dim aZ As Single
        Dim Xfirst As Double
        Dim Yfirst As Double

        Dim xSym As Single
        Dim ySym As Single

        ' i is Single and steps by 2, so each pass reads one x, y pair; an array of odd length
        ' leaves its last value unread.
        For i As Single = 0 To mySpline.Length - 2 Step 2
            aX = mySpline(i) + X
            ' Y is applied with the opposite sign to X, so a positive Y shifts the profile toward
            ' negative y before any rotation.
            aY = mySpline(i + 1) + -Y
            aZ = Z

            ' Rotate mate component
            X1 = aX * cosMCar + aY * sinMCar
            Y1 = aY * cosMCar - aX * sinMCar
            Z1 = aZ

            ' Rotate cosZY about the y-axis
            aX = X1 * cosZY + Z1 * sinZY
            aY = Y1
            aZ = Z1 * cosZY - X1 * sinZY

            ' Rotate cosZX about the z-axis
            X1 = aX * cosZX + aY * sinZX
            Y1 = aY * cosZX - aX * sinZX
            Z1 = aZ

            'OFFSET CONTRIBUTION
            aX = X1 + Xc
            aY = Y1 + Yc
            aZ = Z1 + Zc

            'Rotate about the Y axis EW
            X1 = aX * cosEW - aZ * sinEW
            Z1 = aX * sinEW + aZ * cosEW
            Y1 = aY

            'Rotate about the X axis NS
            aZ = Y1 * sinNS + cosNS * Z1
            aY = Y1 * cosNS - sinNS * Z1
            aX = X1

            AddPoint(myPoints, aX, aY, Scale)
            ' The first projected point is kept as one end of the optional closing line.
            If i = 0 Then
                Xfirst = aX
                Yfirst = aY
            End If
            ' Picks the point whose index i equals (Length - 2) / 2. With 42 values that is i =
            ' 20, the 11th of 21 pairs. With 40 values it is 19, which i never reaches, so xSym
            ' and ySym stay 0.
            If i = (mySpline.Length - 2) / 2 Then
                xSym = aX
                ySym = aY
            End If
        Next i

        DrawCurveCI(g, myPen, myPoints, Tension)

        If blnDrawClosingLine = True Then   'draw closing line
            ' The closing line runs from the first to the last projected point, both passed at
            ' depth 0 with zero X and Y offsets. The second line joins the midpoint of that chord
            ' to the middle point picked above.
            DrawLine3dRev2(g, myPen, Xfirst, Yfirst, 0, aX, aY, 0, sngZX, sngZY, 0, 0, Zc, sngEW, sngNS, 0, Scale, 1)

            DrawLine3dRev2(g, myPen, (Xfirst + aX) / 2, (Yfirst + aY) / 2, 0, xSym, ySym, 0, sngZX, sngZY, 0, 0, Zc, sngEW, sngNS, 0, Scale, 1)


        End If


        ' Callers receive the same array that was drawn, as arrays are reference types.
        circlePoints = myPoints
    End Sub

    ''' <summary>
    ''' Draws a circle of diameter Dia whose Y is divided by cos(MajorAxis) before the shared chain,
    ''' which stretches it into an ellipse. A MajorAxis of 60 gives a cosine of 0.5 and doubles the
    ''' height, and values near 90 make the divisor close to zero.
    ''' </summary>
    Public Sub DrawEllipse3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal Dia As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal MajorAxis As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, ByRef circlePoints() As PointF)
        Dim myPoints() As PointF = Nothing
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim AxisOffset1 As Single
        Dim AxisOffset2 As Single
        Dim sinZX As Single
        Dim cosZX As Single
        Dim sinZY As Single
        Dim cosZY As Single
        Dim sinMCar As Single
        Dim cosMCar As Single
        Dim sinNS As Single
        Dim sinEW As Single
        Dim cosNS As Single
        Dim cosEW As Single
        Dim cosGAMMA As Single

        AxisOffset1 = 0
        AxisOffset2 = 0

        ' Angular step in radians; 60 points give 6 degrees.
        Dim Deg As Double = 360 * DegToRad / NumOfPnts
        Dim i As Single

        Dim aX As Single
        Dim aY As Single
        Dim aZ As Single

        Dim Radius As Single = Dia / 2

        sinZX = Sin(sngZX * DegToRad)
        cosZX = Cos(sngZX * DegToRad)
        sinZY = Sin(sngZY * DegToRad)
        cosZY = Cos(sngZY * DegToRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)
        sinNS = -Sin(AxisOffset2 + sngNS * DegToRad)
        cosNS = Cos(AxisOffset2 + sngNS * DegToRad)
        sinEW = Sin(AxisOffset1 + sngEW * DegToRad)
        cosEW = Cos(AxisOffset1 + sngEW * DegToRad)

        cosGAMMA = Cos(MajorAxis * DegToRad * 1)


        ' The limit runs half a step past a full turn so that the sample at 360 degrees, which
        ' repeats the one at 0, survives rounding in the Single counter. With 60 points that gives
        ' 61 samples and a closed outline.
        For i = 0 To 360 * DegToRad + (180 * DegToRad / NumOfPnts) Step Deg

            aX = Cos(i) * Radius + X
            aY = Sin(i) * Radius + Y
            aZ = Z

            ' The division also scales the centre offset Y, since Y was added first, so the centre
            ' of the ellipse moves along with its height.
            aY = aY / cosGAMMA

            ' Rotate mate component
            X1 = aX * cosMCar + aY * sinMCar
            Y1 = aY * cosMCar - aX * sinMCar
            Z1 = aZ

            ' Rotate cosZY about the y-axis
            aX = X1 * cosZY + Z1 * sinZY
            aY = Y1
            aZ = Z1 * cosZY - X1 * sinZY

            ' Rotate cosZX about the z-axis
            X1 = aX * cosZX + aY * sinZX
            Y1 = aY * cosZX - aX * sinZX
            Z1 = aZ

            'OFFSET CONTRIBUTION
            aX = X1 + Xc
            aY = Y1 + Yc
            aZ = Z1 + Zc

            'Rotate about the Y axis EW
            X1 = aX * cosEW - aZ * sinEW
            Z1 = aX * sinEW + aZ * cosEW
            Y1 = aY

            'Rotate about the X axis NS
            aZ = Y1 * sinNS + cosNS * Z1
            aY = Y1 * cosNS - sinNS * Z1
            aX = X1

            AddPoint(myPoints, aX, aY, Scale)
        Next i

        DrawCurveCI(g, myPen, myPoints, Tension)
        circlePoints = myPoints
    End Sub

    ''' <summary>
    ''' Like DrawCircle3dRev2, except that each circle point is first turned about X by
    ''' sngCrossShaftAngleDEG. This tilts the circle's plane before the mate component, ZY, ZX,
    ''' offset, EW and NS steps.
    ''' </summary>
    Public Sub DrawCircle3dRev3(ByVal g As Graphics, ByVal myPen As Pen, ByVal Dia As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngCrossShaftAngleDEG As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, ByRef circlePoints() As PointF)
        ' Z and Zc are negated on entry, so callers give depth with the opposite sign to the one
        ' used in the chain below.
        Zc = -Zc
        Z = -Z
        If Dia > 9.9 And Dia < 10.1 Then
            Dim special As Short = 1
        End If
        Dim myPoints() As PointF = Nothing
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim AxisOffset1 As Single
        Dim AxisOffset2 As Single
        Dim sinZX As Single
        Dim cosZX As Single
        Dim sinZY As Single
        Dim cosZY As Single

        Dim sinMCar As Single
        Dim cosMCar As Single
        Dim sinNS As Single
        Dim sinEW As Single
        Dim cosNS As Single
        Dim cosEW As Single


        Dim sinSA As Single
        Dim cosSA As Single

        AxisOffset1 = 0
        AxisOffset2 = 0

        Dim Deg As Double = 360 * DegToRad / NumOfPnts
        Dim i As Single

        Dim aX As Single
        Dim aY As Single
        Dim aZ As Single

        Dim Radius As Single = Dia / 2

        sinZX = Sin(sngZX * DegToRad)
        cosZX = Cos(sngZX * DegToRad)
        sinZY = Sin(sngZY * DegToRad)
        cosZY = Cos(sngZY * DegToRad)

        sinSA = Sin(sngCrossShaftAngleDEG * DegToRad)
        cosSA = Cos(sngCrossShaftAngleDEG * DegToRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)
        sinNS = -Sin(AxisOffset2 + sngNS * DegToRad)
        cosNS = Cos(AxisOffset2 + sngNS * DegToRad)
        sinEW = Sin(AxisOffset1 + sngEW * DegToRad)
        cosEW = Cos(AxisOffset1 + sngEW * DegToRad)


        Dim aXsa As Single
        Dim aYsa As Single
        Dim aZsa As Single


        For i = 0 To 360 * DegToRad + (180 * DegToRad / NumOfPnts) Step Deg

            aX = Cos(i) * Radius + X
            aY = Sin(i) * Radius + Y
            aZ = Z

            ' Rotate the cross shaft angle about the x-axis
            aXsa = aX
            ' With a cross shaft angle of 90, a point at (x, y, z) becomes (x, -z, y), so the
            ' circle turns edge-on to its original plane.
            aYsa = cosSA * aY - sinSA * aZ
            aZsa = cosSA * aZ + sinSA * aY

            ' Rotate mate component
            X1 = aXsa * cosMCar + aYsa * sinMCar
            Y1 = aYsa * cosMCar - aXsa * sinMCar
            Z1 = aZsa

            ' Rotate cosZY about the y-axis
            aX = X1 * cosZY + Z1 * sinZY
            aY = Y1
            aZ = Z1 * cosZY - X1 * sinZY

            ' Rotate cosZX about the z-axis
            X1 = aX * cosZX + aY * sinZX
            Y1 = aY * cosZX - aX * sinZX
            Z1 = aZ

            'OFFSET CONTRIBUTION
            aX = X1 + Xc
            aY = Y1 + Yc
            aZ = Z1 + Zc

            'Rotate about the Y axis EW
            X1 = aX * cosEW - aZ * sinEW
            Z1 = aX * sinEW + aZ * cosEW
            Y1 = aY

            'Rotate about the X axis NS
            aZ = Y1 * sinNS + cosNS * Z1
            aY = Y1 * cosNS - sinNS * Z1
            aX = X1
            AddPoint(myPoints, aX, aY, Scale)

        Next i


        DrawCurveCI(g, myPen, myPoints, Tension)
        circlePoints = myPoints
    End Sub


    ''' <summary>
    ''' Samples a circle of diameter Dia centred at X, Y in the plane at depth Z and projects each
    ''' point through the shared chain. The result is drawn with DrawCurveCI, and the point array is
    ''' returned through circlePoints for fills such as the ring face.
    ''' </summary>
    Public Sub DrawCircle3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal Dia As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, ByRef circlePoints() As PointF)
        ' Depth inputs are negated first, matching DrawCircle3dRev3.
        Zc = -Zc
        Z = -Z
        If Dia > 9.9 And Dia < 10.1 Then
            Dim special As Short = 1
        End If
        Dim myPoints() As PointF = Nothing
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single
        Dim AxisOffset1 As Single
        Dim AxisOffset2 As Single
        Dim sinZX As Single
        Dim cosZX As Single
        Dim sinZY As Single
        Dim cosZY As Single
        Dim sinMCar As Single
        Dim cosMCar As Single
        Dim sinNS As Single
        Dim sinEW As Single
        Dim cosNS As Single
        Dim cosEW As Single

        AxisOffset1 = 0
        AxisOffset2 = 0

        Dim Deg As Double = 360 * DegToRad / NumOfPnts
        Dim i As Single

        Dim aX As Single
        Dim aY As Single
        Dim aZ As Single

        Dim Radius As Single = Dia / 2

        sinZX = Sin(sngZX * DegToRad)
        cosZX = Cos(sngZX * DegToRad)
        sinZY = Sin(sngZY * DegToRad)
        cosZY = Cos(sngZY * DegToRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)

        sinMCar = Sin(sngMateCompAngleRad)
        cosMCar = Cos(sngMateCompAngleRad)
        sinNS = -Sin(AxisOffset2 + sngNS * DegToRad)
        cosNS = Cos(AxisOffset2 + sngNS * DegToRad)
        sinEW = Sin(AxisOffset1 + sngEW * DegToRad)
        cosEW = Cos(AxisOffset1 + sngEW * DegToRad)


        For i = 0 To 360 * DegToRad + (180 * DegToRad / NumOfPnts) Step Deg

            ' Before any rotation the circle lies in a plane parallel to XY at depth Z; sngZY and
            ' sngZX then tilt that plane.
            aX = Cos(i) * Radius + X
            aY = Sin(i) * Radius + Y
            aZ = Z

            ' Rotate mate component
            X1 = aX * cosMCar + aY * sinMCar
            Y1 = aY * cosMCar - aX * sinMCar
            Z1 = aZ

            ' Rotate cosZY about the y-axis
            aX = X1 * cosZY + Z1 * sinZY
            aY = Y1
            aZ = Z1 * cosZY - X1 * sinZY

            ' Rotate cosZX about the z-axis
            X1 = aX * cosZX + aY * sinZX
            Y1 = aY * cosZX - aX * sinZX
            Z1 = aZ

            'OFFSET CONTRIBUTION
            aX = X1 + Xc
            aY = Y1 + Yc
            aZ = Z1 + Zc

            'Rotate about the Y axis EW
            X1 = aX * cosEW - aZ * sinEW
            Z1 = aX * sinEW + aZ * cosEW
            Y1 = aY

            'Rotate about the X axis NS
            aZ = Y1 * sinNS + cosNS * Z1
            ' Screen Y takes part of the depth through the NS tilt, which is how a tilted view
            ' shows the circle as an ellipse.
            aY = Y1 * cosNS - sinNS * Z1
            aX = X1
            AddPoint(myPoints, aX, aY, Scale)

        Next i


        DrawCurveCI(g, myPen, myPoints, Tension)
        circlePoints = myPoints
    End Sub

    ''' <summary>
    ''' Draws the outer and inner circles of a flat ring, each with a fixed 60 points, tension 0.25
    ''' and no mate component turn. It then optionally fills the area between them and marks the
    ''' centre.
    ''' </summary>
    Public Sub DrawRingFace3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal DiaID As Double, ByVal DiaOD As Double, ByVal X As Double, ByVal Y As Double, ByVal Zod As Double, ByVal Zid As Double, ByVal PositiveSide As Boolean, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Single, ByVal Yc As Single, ByVal Zc As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, ByVal CenterMark As Boolean, ByVal Transperent As Integer)
        Dim myPointsID() As PointF = Nothing
        Dim myPointsOD() As PointF = Nothing

        ' Both circles share their centre and view angles but sit at their own depths, Zod and
        ' Zid, so the outer and inner edges can lie at different depths.
        DrawCircle3dRev2(g, myPen, DiaOD, X, Y, Zod, sngZX, sngZY, Xc, Yc, Zc, 0, sngEW, sngNS, 60, Scale, 0.25, myPointsOD)
        DrawCircle3dRev2(g, myPen, DiaID, X, Y, Zid, sngZX, sngZY, Xc, Yc, Zc, 0, sngEW, sngNS, 60, Scale, 0.25, myPointsID)
        Dim ThisSide As Single
        ThisSide = 0
        ' Transperent sets the maximum opacity, and ThisSideOfZero scales it by a factor from 0 to
        ' 1 that depends on the view angles. For example, 200 at a factor of 0.545 gives an alpha
        ' of about 109, and a factor of zero skips the fill. Transperent must stay within 0 to 255
        ' for FromArgb.
        If Transperent > 0 Then
            ThisSide = ThisSideOfZero(PositiveSide, sngEW, sngNS)
            If ThisSide > 0 Then
                Dim Brush1 As SolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(Transperent * ThisSide, myPen.Color))
                Dim gp1 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                Dim gp2 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                ' Filling the outer closed curve minus the inner one colours only the ring, so the
                ' bore stays unfilled.
                gp1.AddClosedCurve(myPointsOD)
                Dim myRegion As Region = New Region(gp1)
                gp2.AddClosedCurve(myPointsID)
                myRegion.Exclude(gp2)
                g.FillRegion(Brush1, myRegion)
                ' The brush, region and paths hold GDI+ handles, so they are released here rather
                ' than left to finalization.
                Brush1.Dispose()
                myRegion.Dispose()
                gp1.Dispose()
                gp2.Dispose()
            End If
        End If

        If CenterMark = True Then
            ' The centre mark reads the mate angle from the shared DefaultGTX gear object and
            ' flips Yc whenever that angle is non-zero.
            If DefaultGTX.objAPSpurGear2.sngMateAngle = 0 Then
                DrawCenterPoint2DRev2(g, Xc, Yc, CType(Zod, Single), DefaultGTX.objAPSpurGear2.sngMateAngle, sngEW, sngNS, Scale)
            Else
                DrawCenterPoint2DRev2(g, Xc, -Yc, CType(Zod, Single), DefaultGTX.objAPSpurGear2.sngMateAngle, sngEW, sngNS, Scale)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Older ring routine with its own inline transform. Each circle point is turned in the Y-depth
    ''' plane by sngMateAngle in degrees, then by EW about Y and NS about X. Each circle is drawn as
    ''' an open curve from its own point list, followed by the same optional fill and centre marks.
    ''' </summary>
    Public Sub DrawRingFace3dOLD(ByVal g As Graphics, ByVal myPen As Pen, ByVal DiaID As Double, ByVal DiaOD As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zod As Double, ByVal Zid As Double, ByVal PositiveSide As Boolean, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal NumOfPnts As Integer, ByVal Scale As Single, ByVal Tension As Single, ByVal CenterMark As Boolean, ByVal Transperent As Integer)
        Zid = -Zid
        Zod = -Zod
        Dim myPointsID() As PointF = Nothing
        Dim myPointsOD() As PointF = Nothing
        ' EW is wrapped once into 0 to 360 so that ThisSideOfZero sees a positive angle: -30
        ' becomes 330 and 400 becomes 40, but -400 only reaches -40.
        If sngEW < 0 Then sngEW = sngEW + 360
        If sngEW > 360 Then sngEW = sngEW - 360


        Dim X As Single
        Dim Y As Single
        Dim Z2 As Single
        Dim s As Single
        Dim e As Single
        Dim c As Single
        Dim b As Single
        Dim a As Single
        Dim Z As Single
        s = Sin(sngMateAngle * DegToRad)
        e = Cos(sngMateAngle * DegToRad)
        Z = -Sin(sngNS * DegToRad)
        a = Cos(sngNS * DegToRad)
        b = Sin(sngEW * DegToRad)
        c = Cos(sngEW * DegToRad)

        Dim Deg As Double = 360 * DegToRad / NumOfPnts
        Dim i As Single
        Dim X1 As Single
        Dim Y1 As Single
        Dim Z1 As Single

        Dim Radius As Single = DiaID / 2
        For i = 0 To 360 * DegToRad + (180 * DegToRad / NumOfPnts) Step Deg

            X = Cos(i) * Radius + Xc
            Y = Sin(i) * Radius + Yc
            ' The point turns about X by the mate angle, mixing its Y with the face depth; at 90
            ' degrees the new depth is Y and the new Y is -Zod.
            Z2 = e * Zod + s * Y
            Y = e * Y - s * Zod

            Z1 = Z2
            X1 = X * c - Z1 * b
            Z1 = X * b + Z1 * c
            Y1 = Y
            ' Y gets the NS tilt from the EW depth, the same orthographic projection the newer
            ' routines use.
            Z2 = Y * Z + a * Z1
            Y = Y * a - Z * Z1
            Y1 = Y

            AddPoint(myPointsID, X1, Y1, Scale)

        Next i
        g.DrawCurve(myPen, myPointsID, Tension)
        'Draw OD


        Radius = DiaOD / 2
        For i = 0 To 360 * DegToRad + (180 * DegToRad / NumOfPnts) Step Deg
            X = Cos(i) * Radius + Xc
            Y = Sin(i) * Radius + Yc
            ' The outer circle takes Zid in both terms, as callers pass DiaID's depth first.
            Z2 = e * Zid + s * Y
            Y = e * Y - s * Zid

            Z1 = Z2
            X1 = X * c - Z1 * b
            Z1 = X * b + Z1 * c
            Y1 = Y
            Z2 = Y * Z + a * Z1
            Y = Y * a - Z * Z1
            Y1 = Y

            AddPoint(myPointsOD, X1, Y1, Scale)

        Next i
        g.DrawCurve(myPen, myPointsOD, Tension)
        Dim ThisSide As Single
        ThisSide = 0
        If Transperent > 0 Then
            ThisSide = ThisSideOfZero(PositiveSide, sngEW, sngNS)
            If ThisSide > 0 Then
                Dim Brush1 As SolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(Transperent * ThisSide, myPen.Color))
                Dim gp1 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                Dim gp2 As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
                gp1.AddClosedCurve(myPointsOD)
                Dim myRegion As Region = New Region(gp1)
                gp2.AddClosedCurve(myPointsID)
                myRegion.Exclude(gp2)
                g.FillRegion(Brush1, myRegion)
                Brush1.Dispose()
                myRegion.Dispose()
                gp1.Dispose()
                gp2.Dispose()
            End If
        End If

        If CenterMark = True Then
            ' Marks the centre at both face depths, using the depths negated on entry.
            DrawCenterPoint2DRev2(g, CType(Xc, Single), CType(Yc, Single), CType(Zod, Single), sngMateAngle, sngEW, sngNS, Scale)
            DrawCenterPoint2DRev2(g, CType(Xc, Single), CType(Yc, Single), CType(Zid, Single), sngMateAngle, sngEW, sngNS, Scale)
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when the chosen side of a face is turned away for the given EW and NS view angles.
    ''' Otherwise it returns a weight of up to 1 that grows as the angles move away from 0; the ring
    ''' routines use it as an opacity factor.
    ''' </summary>
    Public Function ThisSideOfZero(ByVal PositiveSide As Boolean, ByVal sngEW As Single, ByVal sngNS As Single) As Single

        ' Shifting both angles by 90 moves 0 to 90 and sorts views into halves below and above
        ' 180. A single wrap handles inputs up to 630, while inputs below -90 stay negative and
        ' count as below 180.
        sngEW += 90
        sngNS += 90
        If sngEW > 360 Then sngEW = sngEW - 360
        If sngNS > 360 Then sngNS = sngNS - 360
        Dim RV As Single
        ' With PositiveSide False the face shows when both shifted angles fall on the same side of
        ' 180; with True it shows when they fall on opposite sides. Every other case returns 0.
        If PositiveSide = False Then
            If sngEW < 180 Then
                If sngNS < 180 Then
                    ' RV adds up each angle's distance from the middle of its half in units of 90
                    ' degrees, so it ranges from 0 to 2. For example, EW 45 and NS 0 shift to 135
                    ' and 90 and give 0.5.
                    RV = Math.Abs(sngEW - 90) / 90 + Math.Abs(sngNS - 90) / 90
                Else
                    Return 0
                End If
            Else
                If sngNS < 180 Then
                    Return 0
                Else
                    RV = Math.Abs(sngEW - 270) / 90 + Math.Abs(sngNS - 270) / 90
                End If
            End If
        Else
            If sngEW < 180 Then
                If sngNS < 180 Then
                    Return 0
                Else
                    RV = Math.Abs(sngEW - 90) / 90 + Math.Abs(sngNS - 270) / 90
                End If
            Else
                If sngNS < 180 Then
                    RV = Math.Abs(sngEW - 270) / 90 + Math.Abs(sngNS - 90) / 90
                Else
                    Return 0
                End If
            End If
        End If
        ' Adding 0.1 and multiplying by about 1/1.1 keeps a visible face from falling to zero: an
        ' RV of 0 maps to about 0.09, 0.5 maps to about 0.55, and anything from 1 up is clamped to
        ' 1.
        RV = (RV + 0.1) * 0.9090909
        If RV > 1 Then RV = 1
        Return RV
    End Function
    ''' <summary>
    ''' Projects one point through a mate angle turn about X in degrees, then the EW turn about Y
    ''' with zc added to depth, then the NS tilt of Y. It then draws a small marker circle at the
    ''' scaled screen position.
    ''' </summary>
    Public Sub DrawCirclePoint3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        ' Depths are negated first, matching the sign convention of the circle routines.
        z1 = -z1
        zc = -zc
        Dim X As Single = x1
        Dim Y As Single = y1
        Dim Z As Single = z1
        Dim X2 As Single
        Dim Y2 As Single
        Dim Z2 As Single
        'Need to rotate around Z
        Dim sinZZ As Single
        Dim cosZZ As Single
        sinZZ = Sin(sngMateAngle * DegToRad)
        cosZZ = Cos(sngMateAngle * DegToRad)
        Y2 = (Y * cosZZ) - (Z * sinZZ)
        Z = (Y * sinZZ) + (Z * cosZZ)
        Y = Y2
        Y2 = (X2 * cosZZ) - (Z2 * sinZZ)
        Z2 = (X2 * sinZZ) + (Z2 * cosZZ)
        X2 = Y2
        x1 = X
        y1 = Y
        z1 = Z

        Dim sinNS As Single
        Dim cosNS As Single
        Dim sinEW As Single
        Dim cosEW As Single
        sinNS = -Sin(sngNS * DegToRad)
        cosNS = Cos(sngNS * DegToRad)
        sinEW = Sin(sngEW * DegToRad)
        cosEW = Cos(sngEW * DegToRad)

        'Rotate about the Y axis EW
        X = (x1 * cosEW) - ((z1 + zc) * sinEW)
        Z = (x1 * sinEW) + ((z1 + zc) * cosEW)

        'Rotate about the X axis NS
        Y2 = (Y * cosNS) - (Z * sinNS)
        Y = Y2

        ' Coordinates are multiplied by Scale here directly, whereas the other routines pass Scale
        ' on to AddPoint.
        DrawCircle(X * Scale, Y * Scale, 0.03F, 1, myPen, g)

    End Sub
    ''' <summary>
    ''' Draws a circular arc about (cx, cy) from the direction of the start point to the direction
    ''' of the end point, after rotating all three by myRotationRadians and scaling by myScale. The
    ''' radius comes from the start point alone, so the end point only fixes the end angle.
    ''' </summary>
    Public Sub DrawArcByCenter2d(ByVal g As Graphics, ByVal myPen As Pen, ByVal cx As Double, ByVal cy As Double, ByVal sx As Double, ByVal sy As Double, ByVal ex As Double, ByVal ey As Double, ByVal myScale As Double, ByVal myRotationRadians As Single, ByVal intDir As Integer)
        Dim StartAngle As Single
        Dim EndAngle As Single
        Dim SweepAngle As Single
        'Find the Arc Radius
        Dim arcRadius As Single = Math.Sqrt((cx - sx) ^ 2 + (cy - sy) ^ 2)
        ' A start point that sits on the centre gives no radius, and nothing is drawn.
        If arcRadius = 0 Then Exit Sub
        Dim CX2 As Single
        Dim CY2 As Single
        Dim SX2 As Single
        Dim SY2 As Single
        Dim EX2 As Single
        Dim EY2 As Single
        Dim ArcWidth As Single
        Dim ArcHeight As Single

        'Rotate the inputs
        CX2 = (Cos(myRotationRadians) * cx - Sin(myRotationRadians) * cy) * myScale
        CY2 = (Sin(myRotationRadians) * cx + Cos(myRotationRadians) * cy) * myScale
        SX2 = (Cos(myRotationRadians) * sx - Sin(myRotationRadians) * sy) * myScale
        SY2 = (Sin(myRotationRadians) * sx + Cos(myRotationRadians) * sy) * myScale
        EX2 = (Cos(myRotationRadians) * ex - Sin(myRotationRadians) * ey) * myScale
        EY2 = (Sin(myRotationRadians) * ex + Cos(myRotationRadians) * ey) * myScale

        ' Angles are measured after rotation and scaling, so they already include the rotation;
        ' GDI+ DrawArc reads them in degrees, measured clockwise from the x-axis on screen.
        StartAngle = Formulas.CalculateLineAngle(CX2, CY2, SX2, SY2)
        EndAngle = Formulas.CalculateLineAngle(CX2, CY2, EX2, EY2)
        arcRadius *= myScale
        ' DrawArc takes the bounding square of the full circle, so the centre is moved to the
        ' square's top-left corner and the side is twice the radius. For example, a centre at
        ' 10,10 with radius 4 becomes a box at 6,6 of size 8.
        CX2 = CX2 - arcRadius
        CY2 = CY2 - arcRadius
        ArcWidth = arcRadius * 2
        ArcHeight = arcRadius * 2
        ' Both angles are taken into 0 to 360, an end angle of 0 being read as 360, so start 270
        ' and end 0 gives a CCW sweep of 90, not -270, and start -45 and end 0 gives 45.
        If StartAngle < 0 Then StartAngle += 360
        If EndAngle <= 0 Then EndAngle += 360
        Select Case intDir
            Case 1 'CCW
                If StartAngle < EndAngle Then
                    ' Counter-clockwise sweeps always end up between 0 and 360; for example, start
                    ' 300 and end 60 give -240, which is raised to 120.
                    SweepAngle = EndAngle - StartAngle
                Else
                    SweepAngle = EndAngle - StartAngle
                    If SweepAngle < 0 Then
                        SweepAngle = SweepAngle + 360
                    End If
                End If
            Case Else
                ' The other direction gives a negative sweep, so 90 to 30 gives -60 and 30 to 90
                ' gives -300.
                If StartAngle > EndAngle Then
                    SweepAngle = EndAngle - StartAngle
                Else
                    ' Equal start and end angles give -360 here, a full circle, whereas the
                    ' counter-clockwise branch gives 0 and draws nothing.
                    SweepAngle = EndAngle - StartAngle - 360
                End If
        End Select
        If SweepAngle > 180 Then
            intDir = intDir
        End If
        'Draw the arc
        If SweepAngle = 0 Then Exit Sub
        g.DrawArc(myPen, CX2, CY2, ArcWidth, ArcHeight, StartAngle, SweepAngle)
    End Sub

    ''' <summary>
    ''' Same steps as DrawArcByCenter2d with myRotation in radians.
    ''' </summary>
    Public Sub DrawArcByCenter(ByVal g As Graphics, ByVal myPen As Pen, ByVal cx As Double, ByVal cy As Double, ByVal sx As Double, ByVal sy As Double, ByVal ex As Double, ByVal ey As Double, ByVal myScale As Double, ByVal myRotation As Single, ByVal intDir As Integer)
        Dim StartAngle As Single
        Dim EndAngle As Single
        Dim SweepAngle As Single
        'Find the Arc Radius
        Dim arcRadius As Single = Math.Sqrt((cx - sx) ^ 2 + (cy - sy) ^ 2)
        ' Same early exit as DrawArcByCenter2d when the start point sits on the centre.
        If arcRadius = 0 Then Exit Sub
        Dim CX2 As Single
        Dim CY2 As Single
        Dim SX2 As Single
        Dim SY2 As Single
        Dim EX2 As Single
        Dim EY2 As Single
        Dim ArcWidth As Single
        Dim ArcHeight As Single

        'Rotate the inputs
        CX2 = (Cos(myRotation) * cx - Sin(myRotation) * cy) * myScale
        CY2 = (Sin(myRotation) * cx + Cos(myRotation) * cy) * myScale
        SX2 = (Cos(myRotation) * sx - Sin(myRotation) * sy) * myScale
        SY2 = (Sin(myRotation) * sx + Cos(myRotation) * sy) * myScale
        EX2 = (Cos(myRotation) * ex - Sin(myRotation) * ey) * myScale
        EY2 = (Sin(myRotation) * ex + Cos(myRotation) * ey) * myScale

        StartAngle = Formulas.CalculateLineAngle(CX2, CY2, SX2, SY2)
        EndAngle = Formulas.CalculateLineAngle(CX2, CY2, EX2, EY2)
        arcRadius *= myScale
        CX2 = CX2 - arcRadius
        CY2 = CY2 - arcRadius
        ArcWidth = arcRadius * 2
        ArcHeight = arcRadius * 2
        ' Normalised as in DrawArcByCenter2d: a start of -90 becomes 270 and an end of -30 becomes
        ' 330, so a counter-clockwise arc then sweeps 60.
        If StartAngle < 0 Then StartAngle += 360
        If EndAngle <= 0 Then EndAngle += 360
        Select Case intDir
            Case 1 'CCW
                If StartAngle < EndAngle Then
                    SweepAngle = EndAngle - StartAngle
                Else
                    SweepAngle = EndAngle - StartAngle
                    If SweepAngle < 0 Then
                        SweepAngle = SweepAngle + 360
                    End If
                End If
            Case Else
                If StartAngle > EndAngle Then
                    SweepAngle = EndAngle - StartAngle
                Else
                    ' Any intDir other than 1 gives a negative sweep; for example, start 10 and
                    ' end 350 give 340 - 360 = -20.
                    SweepAngle = EndAngle - StartAngle - 360
                End If
        End Select
        If SweepAngle > 180 Then
            intDir = intDir
        End If
        'Draw the arc
        If SweepAngle = 0 Then Exit Sub
        ' The arc is drawn in the units of the caller's Graphics after scaling by myScale; the pen
        ' is used as given and is not disposed here.
        g.DrawArc(myPen, CX2, CY2, ArcWidth, ArcHeight, StartAngle, SweepAngle)
    End Sub


End Module

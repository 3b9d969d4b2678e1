' Draws projected 3D outlines onto a GDI+ Graphics surface: gear hubs, circles, lines tangent to
' two circles, center-point crosses, single lines, and a rack with its tooth lines. Each hub is
' built from three circles and the cylinder edges between them, at Z offsets set by Projection and
' Fillet, using a pen that is made translucent and then restored. The tangent routines find the
' two outer tangents from the centers, the radii and an arcsine offset angle, then pass the
' endpoints to DrawLine3d and to the arc and circle helpers. DrawLine3d and DrawLine3dRev1 rotate
' each endpoint in its own plane, apply the east-west and north-south view rotations, drop Z, and
' scale X and Y. DrawRack3dRev2 leaves a dash pattern set on the teeth pen it is given.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math

Partial Module DrawRoutines

    ''' <summary>
    ''' Draws only when SideOne is True; otherwise it just tints the pen and then restores it.
    ''' Example with Diameter 40, Projection 10, Fillet 1: a 40 circle at Z+9, a ring face from the
    ''' bore out to 38 at Z+10, a 40 circle at Z+1, and a 42 flange circle at Z. The shaft angle is
    ''' passed negated as the rotation to every helper.
    ''' </summary>
    Public Sub DrawHubRevolveBevels(ByVal g As Graphics, ByVal penSL As Pen, ByVal c As Object, ByVal myAP As AssyPosition, ByVal X As Double, ByVal Y As Double,
                            ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double,
                            ByVal Diameter As Double, ByVal Projection As Double, ByVal Fillet As Double, ByVal SideOne As Boolean,
                            ByVal sngShaftAngle As Single, ByVal sngMateAngleDeg As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myScale As Single)

        ' draws gear hub if necessary
        Dim myC As Color, ptNorm() As PointF

        myC = penSL.Color
        ' Alpha 120 of 255 makes the hub translucent. The pen belongs to the caller, so its color
        ' is saved in myC first and put back at the end.
        penSL.Color = Color.FromArgb(120, penSL.Color)

        ' Bevel mounting replaces the tint with a translucent OrangeRed, which the final restore
        ' also undoes.
        If DefaultGTX.blnBevelMounting Then penSL.Color = Color.FromArgb(120, Color.OrangeRed)

        If SideOne = True Then
            ' Sign(Projection) pulls the rim circle back toward the base whether the hub projects
            ' toward +Z or −Z. With Projection 0, Sign gives 0 and the fillet offset disappears.
            DrawCircle3dRev2(g, penSL, Diameter, X, Y, Z + Projection - (Fillet * Sign(Projection)), sngZX, -sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            ' The ring face is centered on the assembly position in myAP rather than on Xc, Yc,
            ' Zc. Its inner diameter comes from the bushing's side-1 hub bore.
            DrawRingFace3dRev2(g, penSL, c.Bushing.dblHubBoreDiaShaded(1, c), Diameter - Fillet * 2, X, Y, Z + Projection, Z + Projection, True, sngZX, -sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, myScale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
            ' This joins the face's outer edge (Diameter − 2·Fillet at Z+Projection) to the
            ' full-diameter rim one fillet lower, drawing the fillet as a conical band.
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter - Fillet * 2, X, Y, Z + Projection, Diameter, X, Y, Z + Projection - (Fillet * Sign(Projection)), Xc, Yc, Zc, -sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, myScale)

            DrawCircle3dRev2(g, penSL, Diameter, X, Y, Z + (Fillet * Sign(Projection)), sngZX, -sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            ' This joins the body between the rim circle near the top and the circle near the
            ' base.
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter, X, Y, Z + Projection - Fillet, Diameter, X, Y, Z + (Fillet * Sign(Projection)), Xc, Yc, Zc, -sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, myScale)

            DrawCircle3dRev2(g, penSL, Diameter + Fillet * 2, X, Y, Z, sngZX, -sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            ' This flares the body from Diameter at Z+Fillet out to Diameter + 2·Fillet at the
            ' base plane Z.
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter, X, Y, Z + Fillet, Diameter + Fillet * 2, X, Y, Z, Xc, Yc, Zc, -sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, myScale)
        End If

        penSL.Color = myC
    End Sub

    ''' <summary>
    ''' With SideOne True, every Z value is negated, mirroring the hub through Z = 0. Otherwise the
    ''' same sequence is drawn unmirrored. Unlike the bevel version, it tilts by sngZY and passes
    ''' rotation 0 to the cylinder edges.
    ''' </summary>
    Public Sub DrawHubRevolveRev2(ByVal g As Graphics, ByVal penSL As Pen, ByVal c As Object, ByVal myAP As AssyPosition, ByVal X As Double, ByVal Y As Double,
                            ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double,
                            ByVal Diameter As Double, ByVal Projection As Double, ByVal Fillet As Double, ByVal SideOne As Boolean, ByVal sngMateAngleDeg As Single,
                            ByVal sngEW As Single, ByVal sngNS As Single, ByVal myScale As Single)

        ' draws gear hub if necessary
        Dim myC As Color, ptNorm() As PointF

        myC = penSL.Color
        penSL.Color = Color.FromArgb(120, penSL.Color)

        If SideOne = True Then
            ' Mirrored rim circle: the whole offset expression is negated, not just Z.
            DrawCircle3dRev2(g, penSL, Diameter, X, Y, -(Z + Projection - (Fillet * Sign(Projection))), sngZX, sngZY, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)

            ' For worm gear sets the ring-face center is taken as (−dblZ, −dblY, dblX) of the
            ' assembly position; other sets use (dblX, −dblY, dblZ).
            If TypeOf c Is WormGearSet Then
                DrawRingFace3dRev2(g, penSL, c.Bushing.dblHubBoreDiaShaded(1, c), Diameter - Fillet * 2, X, Y, -(Z + Projection), -(Z + Projection), True, sngZX, sngZY, -myAP.dblZ, -myAP.dblY, myAP.dblX, sngEW, sngNS, 60, myScale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
            Else
                DrawRingFace3dRev2(g, penSL, c.Bushing.dblHubBoreDiaShaded(1, c), Diameter - Fillet * 2, X, Y, -(Z + Projection), -(Z + Projection), True, sngZX, sngZY, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, myScale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
            End If

            ' The mirrored fillet band uses the same radii as the unmirrored branch, only with
            ' negated depths.
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter - Fillet * 2, X, Y, -(Z + Projection), Diameter, X, Y, -(Z + Projection - (Fillet * Sign(Projection))), Xc, Yc, Zc, 0, sngMateAngleDeg, sngEW, sngNS, myScale)

            DrawCircle3dRev2(g, penSL, Diameter, X, Y, -(Z + (Fillet * Sign(Projection))), sngZX, sngZY, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            ' Negating the whole expression puts this band on the same side of Z = 0 as the
            ' mirrored circles.
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter, X, Y, -(Z + Projection - Fillet), Diameter, X, Y, -(Z + (Fillet * Sign(Projection))), Xc, Yc, Zc, 0, sngMateAngleDeg, sngEW, sngNS, myScale)

            DrawCircle3dRev2(g, penSL, Diameter + Fillet * 2, X, Y, -Z, sngZX, sngZY, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter, X, Y, -(Z + Fillet), Diameter + Fillet * 2, X, Y, -Z, Xc, Yc, Zc, 0, sngMateAngleDeg, sngEW, sngNS, myScale)
        Else
            DrawCircle3dRev2(g, penSL, Diameter, X, Y, Z + Projection - (Fillet * Sign(Projection)), sngZX, sngZY, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)

            ' The second-side ring face passes False for the side flag. Its bore comes from
            ' bushing index 2 for ordinary sets and from index 1 for worm gear sets.
            If TypeOf c Is WormGearSet Then
                DrawRingFace3dRev2(g, penSL, c.Bushing.dblHubBoreDiaShaded(1, c), Diameter - Fillet * 2, X, Y, Z + Projection, Z + Projection, False, sngZX, sngZY, -myAP.dblZ, -myAP.dblY, myAP.dblX, sngEW, sngNS, 60, myScale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
            Else
                DrawRingFace3dRev2(g, penSL, c.Bushing.dblHubBoreDiaShaded(2, c), Diameter - Fillet * 2, X, Y, Z + Projection, Z + Projection, False, sngZX, sngZY, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, myScale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
            End If

            ' Unmirrored fillet band from the face edge to the rim, as on side one but with
            ' positive depths.
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter - Fillet * 2, X, Y, Z + Projection, Diameter, X, Y, Z + Projection - (Fillet * Sign(Projection)), Xc, Yc, Zc, 0, sngMateAngleDeg, sngEW, sngNS, myScale)

            DrawCircle3dRev2(g, penSL, Diameter, X, Y, Z + (Fillet * Sign(Projection)), sngZX, sngZY, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter, X, Y, Z + Projection - Fillet, Diameter, X, Y, Z + (Fillet * Sign(Projection)), Xc, Yc, Zc, 0, sngMateAngleDeg, sngEW, sngNS, myScale)

            DrawCircle3dRev2(g, penSL, Diameter + Fillet * 2, X, Y, Z, sngZX, sngZY, Xc, Yc, Zc, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, myScale, 0.25, ptNorm)
            DrawCylinderEdgesRev2(g, penSL, "Z", Diameter, X, Y, Z + Fillet, Diameter + Fillet * 2, X, Y, Z, Xc, Yc, Zc, 0, sngMateAngleDeg, sngEW, sngNS, myScale)
        End If

        ' Puts the caller's pen color back after either branch.
        penSL.Color = myC

    End Sub

    ''' <summary>
    ''' Turns a center and radius into the ellipse bounding box. Example: center (100, 50), radius
    ''' 20 gives a box at (80, 30), 40 by 40. Short arithmetic raises an overflow if a result passes
    ''' the Short range.
    ''' </summary>
    Public Sub DrawCircleKC(ByVal myG As Graphics, ByVal x As Short, ByVal y As Short, ByVal Radius As Short, ByVal myPen As Pen)

        Dim intX As Short, intY As Short, intWidth As Short, intHeight As Short
        intX = x - Radius
        intY = y - Radius
        intWidth = Radius * 2
        intHeight = Radius * 2

        myG.DrawEllipse(myPen, intX, intY, intWidth, intHeight)

    End Sub

    ''' <summary>
    ''' Only the diameter is scaled; the center is used as given. Example: center (10, 10), diameter
    ''' 4, scale 2 gives a box at (6, 6), 8 by 8.
    ''' </summary>
    Public Sub DrawCircle(ByVal x As Single, ByVal y As Single, ByVal myDiameter As Single, ByVal myScale As Single, ByVal myPen As Pen, ByVal g As Graphics)

        Dim intX As Single, intY As Single, intWidth As Single, intHeight As Single

        intX = x - myDiameter * myScale / 2
        intY = y - myDiameter * myScale / 2
        intWidth = myDiameter * myScale
        intHeight = myDiameter * myScale
        g.DrawEllipse(myPen, intX, intY, intWidth, intHeight)

    End Sub

    ''' <summary>
    ''' Draws the two outer tangent lines between two circles and, if asked, the arc on each circle
    ''' between its tangent points. Nothing is drawn while mouse-down smoothing is on.
    ''' </summary>
    Public Sub DrawTwoArcsAndTangentLines(ByVal g As Graphics, ByVal Diameter1 As Double, ByVal x1 As Single, ByVal y1 As Single,
                                    ByVal z1 As Single, ByVal Diameter2 As Double, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single,
                                    ByVal sngEW As Single, ByVal sngNS As Single, ByVal DrawArcs As Boolean, ByVal myScale As Single, ByVal myPen As Pen)


        ' draw lines and arcs tangent to two diameters

        If Default1.blnMouseDownSmoothing = True Then Exit Sub

        Dim myAngle As Double, x3 As Single, y3 As Single, x4 As Single, y4 As Single
        Dim x5 As Single, y5 As Single, x6 As Single, y6 As Single, myDis As Single
        Dim myOffsetAngle As Single

        ' Distance between centers. If the centers coincide it is zero and the ratio below is not
        ' finite.
        myDis = Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)

        ' find start angle
        myOffsetAngle = Formulas.ArcSin((Diameter1 - Diameter2) / 2 / myDis)
        ' The ratio is (r1 − r2)/d, the sine of the tangents' tilt from the center line. Equal
        ' diameters give an offset of 0.
        myOffsetAngle = -myOffsetAngle

        Diameter1 = Diameter1 / 2
        Diameter2 = Diameter2 / 2

        ' The angle from Formulas.CalculateLineAngle is in degrees and is converted to radians.
        ' Adding π/2 makes it point perpendicular to the center line.
        myAngle = Formulas.CalculateLineAngle(x2, y2, x1, y1) * PI / 180
        myAngle = myAngle + PI / 2

        ' Both tangent points on this side use the same direction, so the segment between them
        ' touches both circles. Example: diameters 20, centers (0, 0) and (50, 0), offset 0: the
        ' line runs 10 units off the center line, parallel to it.
        x3 = CSng(x1 + (Cos(myAngle - myOffsetAngle) * Diameter1))
        y3 = CSng(y1 + (Sin(myAngle - myOffsetAngle) * Diameter1))
        x4 = CSng(x2 + (Cos(myAngle - myOffsetAngle) * Diameter2))
        y4 = CSng(y2 + (Sin(myAngle - myOffsetAngle) * Diameter2))

        ' The other tangent subtracts the radius vector and uses +offset, mirroring the first
        ' tangent across the center line.
        x5 = CSng(x1 - (Cos(myAngle + myOffsetAngle) * Diameter1))
        y5 = CSng(y1 - (Sin(myAngle + myOffsetAngle) * Diameter1))
        x6 = CSng(x2 - (Cos(myAngle + myOffsetAngle) * Diameter2))
        y6 = CSng(y2 - (Sin(myAngle + myOffsetAngle) * Diameter2))

        ' The endpoints have z = 0, and the depth z2 is passed as zc. Mate angle and rotation are
        ' zero.
        DrawLine3d(g, myPen, x3, y3, 0, x4, y4, 0, 0, 0, z2, 0, sngEW, sngNS, 0, myScale, 1)
        DrawLine3d(g, myPen, x5, y5, 0, x6, y6, 0, 0, 0, z2, 0, sngEW, sngNS, 0, myScale, 1)

        If DrawArcs = True Then
            ' Each arc runs between its circle's two tangent points around that circle's center.
            ' The two arcs pass opposite Direction values, and each uses its own circle's depth.
            DrawArc3dByCSE(g, myPen, "Z", x3, y3, x5, y5, x1, y1, 0, 0, z1, sngEW, sngNS, 0, 30, myScale, -1)
            DrawArc3dByCSE(g, myPen, "Z", x4, y4, x6, y6, x2, y2, 0, 0, z2, sngEW, sngNS, 0, 30, myScale, 1)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same tangent math as DrawTwoArcsAndTangentLines but draws full circles, and lets
    ''' circles and lines be switched on separately. Unlike that routine, it does not check
    ''' mouse-down smoothing.
    ''' </summary>
    Public Sub DrawTwoCircleAndTangentLines(ByVal g As Graphics, ByVal Diameter1 As Double, ByVal x1 As Single, ByVal y1 As Single,
                                    ByVal z1 As Single, ByVal Diameter2 As Double, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single,
                                    ByVal sngEW As Single, ByVal sngNS As Single, ByVal DrawCircles As Boolean, ByVal DrawLines As Boolean,
                                    ByVal myScale As Single, ByVal myPen As Pen, ByVal Transperent As Integer)


        ' draw lines and arcs tangent to two diameters

        Dim myAngle As Double, x3 As Single, y3 As Single, x4 As Single, y4 As Single
        Dim x5 As Single, y5 As Single, x6 As Single, y6 As Single, myDis As Single, myOffsetAngle As Single

        myDis = Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)

        If DrawCircles = True Then
            ' Each circle is drawn at its own depth, z1 or z2.
            DrawCircle3d(g, myPen, Diameter1, x1, y1, z1, 0, sngEW, sngNS, 60, myScale, 0.25, False, 0)
            DrawCircle3d(g, myPen, Diameter2, x2, y2, z2, 0, sngEW, sngNS, 60, myScale, 0.25, False, 0)
        End If

        If DrawLines = True Then
            ' find start angle
            myOffsetAngle = Formulas.ArcSin((Diameter1 - Diameter2) / 2 / myDis)
            myOffsetAngle = -myOffsetAngle

            Diameter1 = Diameter1 / 2
            Diameter2 = Diameter2 / 2

            myAngle = Formulas.CalculateLineAngle(x2, y2, x1, y1) * PI / 180
            myAngle = myAngle + PI / 2

            ' These are the tangent points on the first side; example values are given in the arcs
            ' routine.
            x3 = CSng(x1 + (Cos(myAngle - myOffsetAngle) * Diameter1))
            y3 = CSng(y1 + (Sin(myAngle - myOffsetAngle) * Diameter1))
            x4 = CSng(x2 + (Cos(myAngle - myOffsetAngle) * Diameter2))
            y4 = CSng(y2 + (Sin(myAngle - myOffsetAngle) * Diameter2))

            ' Here the depth is passed as the endpoints' z multiplied by myScale, with zc 0. The
            ' arcs routine passes it unscaled as zc.
            DrawLine3d(g, myPen, x3, y3, z2 * myScale, x4, y4, z2 * myScale, 0, 0, 0, 0, sngEW, sngNS, 0, myScale, 1)

            ' The second tangent mirrors the first across the center line.
            x5 = CSng(x1 - (Cos(myAngle + myOffsetAngle) * Diameter1))
            y5 = CSng(y1 - (Sin(myAngle + myOffsetAngle) * Diameter1))
            x6 = CSng(x2 - (Cos(myAngle + myOffsetAngle) * Diameter2))
            y6 = CSng(y2 - (Sin(myAngle + myOffsetAngle) * Diameter2))

            DrawLine3d(g, myPen, x5, y5, z2 * myScale, x6, y6, z2 * myScale, 0, 0, 0, 0, sngEW, sngNS, 0, myScale, 1)
        End If

    End Sub

    ''' <summary>
    ''' Draws a small X–Y cross. Its arm half-length is 10/(Scale·DpiX); with Scale 2 and 96 dpi
    ''' that is 5/96. The center's Y is negated before it is passed on.
    ''' </summary>
    Public Sub DrawCenterPoint2DRev2(ByVal g As Graphics, ByVal xc As Single, ByVal yc As Single, ByVal zc As Single, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

        Dim myLine As Single, myPen As Pen
        ' A width of 1/DpiX equals one pixel when the Graphics page unit is inches.
        myPen = New Pen(Color.Black, 1 / g.DpiX)

        myLine = 10 / Scale
        DrawLine3dRev2(g, myPen, myLine / g.DpiX, 0, 0, -myLine / g.DpiX, 0, 0, 0, 0, xc, -yc, zc, sngEW, sngNS, 0, Scale, 1)
        DrawLine3dRev2(g, myPen, 0, myLine / g.DpiX, 0, 0, -myLine / g.DpiX, 0, 0, 0, xc, -yc, zc, sngEW, sngNS, 0, Scale, 1)
        ' The pen is created here, so it is disposed here.
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a three-axis cross with arms of ±10/DpiX along X, Y and Z. These are not divided by
    ''' Scale, and DrawLine3d multiplies by Scale, so the cross grows with zoom.
    ''' </summary>
    Public Sub DrawCenterPoint3D(ByVal g As Graphics, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

        Dim myPen As Pen

        myPen = New Pen(Color.Black, 1 / g.DpiX)

        ' The depth z is passed as zc, so it is added before the east-west rotation.
        DrawLine3d(g, myPen, x + 10 / g.DpiX, y, 0, x - 10 / g.DpiX, y, 0, 0, 0, z, sngMateAngle, sngEW, sngNS, 0, Scale, 1)
        DrawLine3d(g, myPen, x, y + 10 / g.DpiX, 0, x, y - 10 / g.DpiX, 0, 0, 0, z, sngMateAngle, sngEW, sngNS, 0, Scale, 1)
        DrawLine3d(g, myPen, x, y, 10 / g.DpiX, x, y, -10 / g.DpiX, 0, 0, z, sngMateAngle, sngEW, sngNS, 0, Scale, 1)
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' For each endpoint, in order: an in-plane rotation about the origin, a tilt about X by the
    ''' mate angle, a turn about Y by the east-west angle (after adding zc to z), and a tilt about X
    ''' by the north-south angle. Z is then dropped and X and Y are scaled.
    ''' </summary>
    Public Sub DrawLine3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                           ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double,
                           ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myRotationRadians As Single,
                           ByVal Scale As Single, ByVal Direction As Short)

        'same as DrawLine3dRev1 but Z sign change was made to fossilize old Rev 1.

        Dim x3 As Single, y3 As Single, z3 As Single, x4 As Single
        Dim y4 As Single, z4 As Single
        Dim myTmp As Single, sngSLA As Single, sngCLA As Single
        Dim sngSNS As Single, sngCNS As Single, sngSEW As Single, sngCEW As Single

        ' Direction ±1 sets the sense of rotation; Direction 0 cancels it.
        myRotationRadians = myRotationRadians * -Direction
        x3 = CSng(Cos(myRotationRadians) * x1 - Sin(myRotationRadians) * y1)
        y3 = CSng(Sin(myRotationRadians) * x1 + Cos(myRotationRadians) * y1)
        z3 = CSng(z1)
        x4 = CSng(Cos(myRotationRadians) * x2 - Sin(myRotationRadians) * y2)
        y4 = CSng(Sin(myRotationRadians) * x2 + Cos(myRotationRadians) * y2)
        z4 = CSng(z2)

        ' See: "3-D GRAPHING: Plotting Points in Perspective, page 7"

        sngSLA = Sin(sngMateAngle * PI / 180)
        sngCLA = Cos(sngMateAngle * PI / 180)

        ' Rotation about X by the mate angle in degrees. Example at 90°: the point (0, 1, 0)
        ' becomes (0, 0, 1).
        myTmp = y3 * sngCLA - z3 * sngSLA
        z3 = y3 * sngSLA + z3 * sngCLA
        y3 = myTmp

        myTmp = y4 * sngCLA - z4 * sngSLA
        z4 = y4 * sngSLA + z4 * sngCLA
        y4 = myTmp

        ' The results go back into x1..z2 because x3..z4 are reused as outputs of the next step.
        x1 = x3
        x2 = x4
        y1 = y3
        y2 = y4
        z1 = z3
        z2 = z4

        sngSNS = CSng(-Sin(sngNS * PI / 180))     ' when looking at screen -z goes away from viewer
        sngCNS = Cos(sngNS * PI / 180)
        sngSEW = Sin(sngEW * PI / 180)
        sngCEW = Cos(sngEW * PI / 180)

        ' zc shifts depth before the east-west turn, so with a nonzero angle it moves the line
        ' sideways on screen. Example at 90°: x3 = −(z1 + zc).
        x3 = CSng(x1 * sngCEW - (z1 + zc) * sngSEW)
        z3 = CSng(x1 * sngSEW + (z1 + zc) * sngCEW)
        x4 = CSng(x2 * sngCEW - (z2 + zc) * sngSEW)
        z4 = CSng(x2 * sngSEW + (z2 + zc) * sngCEW)

        ' The north-south tilt about X uses the negated sine set above.
        myTmp = y3 * sngCNS - z3 * sngSNS
        z3 = y3 * sngSNS + z3 * sngCNS
        y3 = myTmp

        myTmp = y4 * sngCNS - z4 * sngSNS
        z4 = y4 * sngSNS + z4 * sngCNS
        y4 = myTmp

        ' z3 and z4 are discarded, giving a parallel projection. Scale is applied only at this
        ' point.
        g.DrawLine(myPen, x3 * Scale, y3 * Scale, x4 * Scale, y4 * Scale)

    End Sub

    ''' <summary>
    ''' Negates all depths first. It applies no mate angle, and it adds xc and yc after the in-plane
    ''' rotation, so the rotation is about the origin, not about (xc, yc).
    ''' </summary>
    Public Sub DrawLine3dRev1(ByVal g As Graphics, ByVal myPen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                           ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double,
                           ByVal sngEW As Single, ByVal sngNS As Single, ByVal myRotationRadians As Single, ByVal Scale As Single, ByVal Direction As Short)

        'same as DrawLine3d but sign change made to fossilize my Z axis hand Rule system

        Dim x3 As Single, y3 As Single, z3 As Single, x4 As Single
        Dim y4 As Single, z4 As Single

        'transform X and Y
        zc = -zc 'z moving away from User
        z1 = -z1 'z moving away from User
        z2 = -z2 'z moving away from User

        myRotationRadians = myRotationRadians * -Direction
        x3 = CSng(Cos(myRotationRadians) * x1 - Sin(myRotationRadians) * y1)
        y3 = CSng(Sin(myRotationRadians) * x1 + Cos(myRotationRadians) * y1)
        z3 = CSng(z1)
        x4 = CSng(Cos(myRotationRadians) * x2 - Sin(myRotationRadians) * y2)
        y4 = CSng(Sin(myRotationRadians) * x2 + Cos(myRotationRadians) * y2)
        z4 = CSng(z2)

        'transform Z
        x1 = x3 + xc
        x2 = x4 + xc
        y3 = CSng(y3 + yc)
        y4 = CSng(y4 + yc)

        Dim sngSNS As Single, sngCNS As Single, sngSEW As Single, sngCEW As Single, myTmp As Single

        sngSNS = CSng(-Sin(sngNS * PI / 180))     ' when looking at screen -z goes away from viewer
        sngCNS = CSng(Cos(sngNS * PI / 180))
        sngSEW = CSng(Sin(sngEW * PI / 180))
        sngCEW = CSng(Cos(sngEW * PI / 180))

        ' zc is added to z before the east-west turn, as in DrawLine3d.
        x3 = CSng(x1 * sngCEW - (z1 + zc) * sngSEW)
        z3 = CSng(x1 * sngSEW + (z1 + zc) * sngCEW)
        x4 = CSng(x2 * sngCEW - (z2 + zc) * sngSEW)
        z4 = CSng(x2 * sngSEW + (z2 + zc) * sngCEW)

        myTmp = CSng(y3 * sngCNS - z3 * sngSNS)
        z3 = CSng(y3 * sngSNS + z3 * sngCNS)
        y3 = myTmp

        myTmp = CSng(y4 * sngCNS - z4 * sngSNS)
        z4 = CSng(y4 * sngSNS + z4 * sngCNS)
        y4 = myTmp

        ' The projection and scaling are the same as in DrawLine3d.
        g.DrawLine(myPen, x3 * Scale, y3 * Scale, x4 * Scale, y4 * Scale)

    End Sub

    ''' <summary>
    ''' Draws the rack body as a box, then one line per tooth across the face width, then dashed
    ''' edge lines along the pitch line.
    ''' </summary>
    Public Sub DrawRack3dRev2(ByVal g As Graphics, ByVal myFacePen As Pen, ByVal myTeethPen As Pen, ByVal Axis As Char,
                              ByVal Width1 As Single, ByVal Width2 As Single,
                              ByVal Depth As Double, ByVal Height As Double, ByVal X As Double, ByVal Y As Double,
                              ByVal Z As Double, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double, ByVal sngEW As Single, ByVal sngNS As Single,
                              ByVal NumOfTeeth As Short, ByVal PitchLineX As Double, ByVal Spacing As Double, ByVal dblHelix As Double,
                              ByVal HelixDir As HelixDirection, ByVal Rotation As Single, ByVal Scale As Single)


        Dim i As Short, k() As Single, sinSNS As Single, cosSNS As Single
        Dim sinSEW As Single, cosSEW As Single, ys As Double, y1 As Double, y2 As Double

        ' get and use cos and sin for angles
        sinSNS = -Sin(sngNS * PI / 180)
        cosSNS = Cos(sngNS * PI / 180)
        sinSEW = Sin(sngEW * PI / 180)
        cosSEW = Cos(sngEW * PI / 180)

        ' necessary if dblHelix = 0 when entering iterations for spacing of teeth
        DrawCube3dRev2(g, myFacePen, Default1.objOptions.Shaded_Display_Near_Side, PitchLineX + X, Y, Z, PitchLineX + X + Depth, Y + Height, Z, xc, yc, zc, Width1, Width2, sngEW, sngNS, -Rotation * PI / 180, Scale)

        ' draw teeth lines
        For i = 1 To NumOfTeeth
            ' Each tooth is centered in its pitch. Example: Spacing 5 puts tooth 1 at Y+2.5 and
            ' tooth 3 at Y+12.5.
            ys = Spacing * (i - 0.5)
            ys += Y

            'THIS IS RADIAL MILL DEFINITION OF HELIX
            If HelixDir = HelixDirection.Left_Hand Then
                y1 = ys - Width1 * Tan(dblHelix * PI / 180)
                y2 = ys - Width2 * Tan(dblHelix * PI / 180)
            Else
                y1 = ys + Width1 * Tan(dblHelix * PI / 180)
                y2 = ys + Width2 * Tan(dblHelix * PI / 180)
            End If

            ' Each tooth line runs at x = PitchLineX, from depth Width1 to depth Width2.
            DrawLine3dRev2(g, myTeethPen, PitchLineX, y1, Width1, PitchLineX, y2, Width2, 0, 0, xc, yc, zc, sngEW, sngNS, Rotation * PI / 180, Scale, 1)
        Next i

        ' create dashed pattern and pass to pen
        ReDim k(5) : k(0) = 2 : k(1) = 4 : k(2) = 15 : k(3) = 4 : k(4) = 2 : k(5) = 4 : myTeethPen.DashPattern = k

        ' draw dashed teeth lines
        DrawLine3dRev2(g, myTeethPen, PitchLineX, Y, Width1, PitchLineX, Y + Height, Width1, 0, 0, xc, yc, zc, sngEW, sngNS, Rotation * PI / 180, Scale, 1)
        DrawLine3dRev2(g, myTeethPen, PitchLineX, Y, Width2, PitchLineX, Y + Height, Width2, 0, 0, xc, yc, zc, sngEW, sngNS, Rotation * PI / 180, Scale, 1)
    End Sub

End Module

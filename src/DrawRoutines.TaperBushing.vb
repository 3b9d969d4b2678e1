' Draws a split taper bushing seated in a hub as a translucent 3D wireframe on a Graphics surface.
' It reads the bushing's dimensions from S.Bushing for the chosen mounting style and mirrors every
' axial offset when the bushing sits on the second side. It then passes them to the shared Rev2
' projection helpers, all given the same origin, view angles and scale. The drawing order is:
' flange and undercut for B-style and later bushings, the taper, the shaft bore, the hub bore as
' either a slotted profile or plain chamfers, and finally the tap holes and screws.
Imports System.Math
Partial Module DrawRoutines

    Public Sub DrawTaperBushingRev2(ByVal g As Graphics, _
                                    ByVal S As Object, _
                                    ByVal myAP As AssyPosition, _
                                    ByVal Yadder As Double, _
                                    ByVal sngMateCompAngleRAD As Single, _
                                    ByVal sngShaftAngle As Single, _
                                    ByVal sngZX As Single, _
                                    ByVal sngZY As Single, _
                                    ByVal sngEW As Single, _
                                    ByVal sngNS As Single, _
                                    ByVal Scale As Single, _
                                    ByVal penSL As Pen)

        ' Bevel parts are turned away before the pen colour is changed, so nothing needs restoring
        ' on this exit.
        If TypeOf S Is Bevel Then
            MessageBox.Show("Public Sub DrawTaperBushing should be Public Sub DrawTaperBushingBevel")
            Exit Sub
        End If
        ' The caller's Pen is drawn at alpha 120 here and its colour is restored before returning.
        Dim clrOriginalPen As Color = penSL.Color
        penSL.Color = Color.FromArgb(120, penSL.Color)

        Dim aryP1Frame() As PointF = Nothing

        Dim x As Double = myAP.dblX
        ' The assembly Y is negated and then offset by Yadder, and the result is the projection
        ' origin every helper below receives.
        Dim y As Double = -myAP.dblY + Yadder
        Dim z As Double = myAP.dblz
        Dim e As Double
        Dim dblDistanceToHubFace As Double
        Dim j As Double, k As Double, m As Double, n As Double, o As Double, p As Double, r As Double, sFlange As Double, t As Double, v As Double
        Dim x1 As Double, x2 As Double, y1 As Double, ang As Double
        Dim dblUndWidth As Double
        Dim inty As Short
        Dim intStep As Short
        ' Helpers given sngScale work in S's units because Scale is divided by S.inch here, while
        ' DrawCylinderEdgesRev2 is passed the undivided Scale.
        Dim sngScale As Single = Scale / S.inch
        Dim intDirector As Short = 1
        ' intDirector is +1 for the first side and -1 for the second, and it flips the sign of
        ' every axial offset below.
        If S.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_2nd_Side Then intDirector = -1
        ' Only the axial values j, r and sFlange carry the direction sign, so diameters k, m, n
        ' and p stay positive while lengths mirror across the mid-plane.
        j = (S.Bushing.dblUnderCutWidth(S.Mounting_Split_Taper_Bushing, S.Inch) * intDirector)
        k = (S.Bushing.dblFillet(S.Mounting_Split_Taper_Bushing, S.Inch))
        m = (S.Bushing.dblOD(S.Mounting_Split_Taper_Bushing, S.Inch))
        n = (S.Bushing.dblBushingBore(S.Mounting_Split_Taper_Bushing, S.Inch))
        ' o is the bore diameter reduced by a fillet on each side, used for the undercut circles.
        o = n - (k * 2)
        p = (S.Bushing.dblSmallEnd(S.Mounting_Split_Taper_Bushing, S.Inch))
        r = (S.Bushing.dblLength(S.Mounting_Split_Taper_Bushing, S.Inch)) * intDirector
        sFlange = (S.Bushing.dblFlangeThickness(S.Mounting_Split_Taper_Bushing, S.Inch)) * intDirector
        t = S.dblMidPlane
        ' e is the axial position of the bushing's outer end. For example, with intDirector 1, j
        ' 0.1, t 1, flange 0.5 and a hub projection of 0.25, e = 0.1 + 1.75 = 1.85. GetHashCode +
        ' 1 turns the side enum into the 1-based hub side index.
        If S.dblHubDiameterSide(S.Mounting_Bushing_Side.GetHashCode + 1) > 0.01 Then
            e = j + (intDirector * (t + S.Bushing.dblFlangeThickness(S.Mounting_Split_Taper_Bushing, S.Inch) + S.dblHubProjectionSide(S.Mounting_Bushing_Side.GetHashCode + 1)))
        Else
            e = j + (intDirector * (t + S.Bushing.dblFlangeThickness(S.Mounting_Split_Taper_Bushing, S.Inch)))
        End If
        ' The comparison depends on the enum order, so every style from the B bushing onward gets
        ' the filleted flange rim and undercut drawn.
        If S.Mounting_Split_Taper_Bushing >= Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore Then
            'funnel bushing drawings 4 views like A style bushing
            DrawCircle3dRev2(g, penSL, m - (k * 2), 0, 0, -(e), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                       60, sngScale, 0.25, aryP1Frame)
            DrawCircle3dRev2(g, penSL, m, 0, 0, -(e - (k * intDirector)), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                       60, sngScale, 0.25, aryP1Frame)
            DrawCylinderEdgesRev2(g, penSL, "Z", m - (k * 2), 0, 0, -(e), m, 0, 0, -(e - (k * intDirector)), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)
            DrawCircle3dRev2(g, penSL, m, 0, 0, -(e - sFlange + (k * intDirector)), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                       60, sngScale, 0.25, aryP1Frame)
            DrawCylinderEdgesRev2(g, penSL, "Z", m, 0, 0, -(e - (k * intDirector)), m, 0, 0, -(e - sFlange + (k * intDirector)), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)
            DrawCircle3dRev2(g, penSL, m - (k * 2), 0, 0, -(e - sFlange), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                       60, sngScale, 0.25, aryP1Frame)
            DrawCylinderEdgesRev2(g, penSL, "Z", m, 0, 0, -(e - sFlange + (k * intDirector)), m - (k * 2), 0, 0, -(e - sFlange), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)
            'taper lines   m = OD
            DrawCircle3dRev2(g, penSL, o, 0, 0, -(e - sFlange), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                         60, sngScale, 0.25, aryP1Frame)
            DrawCircle3dRev2(g, penSL, o, 0, 0, -(e - sFlange - j), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                         60, sngScale, 0.25, aryP1Frame)
            DrawCylinderEdgesRev2(g, penSL, "Z", o, 0, 0, -(e - sFlange), o, 0, 0, -(e - sFlange - j), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)
        End If
        ' The taper is drawn for every style, from bore diameter n past the flange and undercut to
        ' small end p at e - r.
        DrawCircle3dRev2(g, penSL, n, 0, 0, -(e - sFlange - j), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                         60, sngScale, 0.25, aryP1Frame)
        DrawCircle3dRev2(g, penSL, p, 0, 0, -(e - r), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, 60, sngScale, 0.25, aryP1Frame)
        DrawCylinderEdgesRev2(g, penSL, "Z", n, 0, 0, -(e - sFlange - j), p, 0, 0, -(e - r), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)

        ' The two branches compute the bore's start and end offsets for each direction, so the
        ' bore always spans the bushing length measured from the mid-plane.
        If intDirector = 1 Then
            DrawBoreRev2(g, penSL, "Z", S.dblBore(S), S.dblBoreChamfer, -(t + sFlange + j), (r) - (t + sFlange + j), S.Keyway, S.dblKeyWidth(S.Keyway, S.dblBore(S), S.Inch), S.dblKeyHeight(S.Keyway, S.dblBore(S), S.Inch), myAP.sngMateCompensateAngle, 0, 0, 0, sngZX, sngZY, x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, sngScale)
        Else
            DrawBoreRev2(g, penSL, "Z", S.dblBore(S), S.dblBoreChamfer, -((-r) - (t - sFlange - j)), (t - sFlange - j), S.Keyway, S.dblKeyWidth(S.Keyway, S.dblBore(S), S.Inch), S.dblKeyHeight(S.Keyway, S.dblBore(S), S.Inch), myAP.sngMateCompensateAngle, 0, 0, 0, sngZX, sngZY, x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, sngScale)
        End If

        ' k is reused from here on as the bore chamfer, not the bushing fillet, for the hub bore
        ' geometry below.
        k = S.dblBoreChamfer
        If TypeOf S Is Bevel Then
            Dim bev As Bevel = CType(S, Bevel)
            dblDistanceToHubFace = bev.dblMountingDistance - bev.dblApexToFace
        Else
            ' The overall hub width is twice the mid-plane distance plus the projection of each
            ' side whose hub diameter exceeds 0.01.
            dblDistanceToHubFace = S.dblMidPlane * 2
            If S.dblHubDiameterSide(1) > 0.01 Then dblDistanceToHubFace = dblDistanceToHubFace + S.dblHubProjectionSide(1)
            If S.dblHubDiameterSide(2) > 0.01 Then dblDistanceToHubFace = dblDistanceToHubFace + S.dblHubProjectionSide(2)
        End If
        v = S.Bushing.dblHubBoreDiaShaded(1, S)
        x2 = S.Bushing.dblHubBoreDiaShaded(2, S)
        ' The larger shaded hub bore diameter goes to y1 and the smaller to x1, whichever side
        ' each comes from.
        y1 = GreaterValue(v, x2)
        x1 = LesserValue(v, x2)

        ang = S.Bushing.dblSmallEndDia(S)

        ' Signing the hub width with intDirector lets e - dblDistanceToHubFace reach the opposite
        ' hub face on either side.
        dblDistanceToHubFace = dblDistanceToHubFace * intDirector
        ' e is recomputed as the hub face on the bushing side, without the flange or undercut, and
        ' all later drawing uses this value.
        If S.dblHubDiameterSide(S.Mounting_Bushing_Side.GetHashCode + 1) > 0.01 Then
            e = intDirector * (S.dblMidPlane + S.dblHubProjectionSide(S.Mounting_Bushing_Side.GetHashCode + 1))
        Else
            e = intDirector * (S.dblMidPlane)
        End If



        Dim ZX, u2 As Double
        Dim i2 As Short
        ' A positive sK value means the hub bore has a slot of width sW and depth sK, drawn as two
        ' offset outlines; otherwise only the bore chamfers are drawn.
        If S.Bushing.sK(S.Mounting_Split_Taper_Bushing, S.Inch) > 0 Then
            Dim x2p(6) As Double
            Dim z2p(6) As Double
            Dim x3p(12) As Double
            Dim y3p(12) As Double
            u2 = S.Bushing.sK(S.Mounting_Split_Taper_Bushing, S.Inch)
            dblUndWidth = S.Bushing.sW(S.Mounting_Split_Taper_Bushing, S.Inch)
            Dim xBUND As Double = dblUndWidth / 2
            Dim xUND As Double = -dblUndWidth / 2
            ' Each value is where a line offset by half the slot width meets a circle of the given
            ' diameter: sqrt(D² - W²)/2. For example, D 2 and W 1.2 give sqrt(2.56)/2 = 0.8. If W
            ' exceeds D, Sqrt returns NaN.
            x2p(1) = Sqrt(y1 ^ 2 - (dblUndWidth ^ 2)) / 2
            x2p(2) = Sqrt(n ^ 2 - (dblUndWidth ^ 2)) / 2
            x2p(3) = Sqrt(ang ^ 2 - (dblUndWidth ^ 2)) / 2
            x2p(4) = Sqrt(x1 ^ 2 - (dblUndWidth ^ 2)) / 2
            x2p(5) = u2
            x2p(6) = u2

            ' The profile starts at the hub face, steps in by the chamfer, crosses to the mirrored
            ' chamfer plane, goes out to the slot depth u2, and returns to the face.
            z2p(1) = Abs(dblDistanceToHubFace / 2)
            z2p(2) = z2p(1) - k
            z2p(3) = z2p(2)
            z2p(4) = -z2p(2)
            z2p(5) = -z2p(2)
            z2p(6) = z2p(1)
            ' Deg2Rad converts degrees to radians; the slot is rotated to 90 minus the tap
            ' start angle.
            ZX = (90 - S.Bushing.sngTapStartAngle(S.Mounting_Split_Taper_Bushing)) * Deg2Rad
            For inty = 1 To 6
                ' This is a standard 2D rotation of the point (x2p, +W/2) by ZX, placing the first
                ' slot edge at the tap start angle.
                x3p(inty) = x2p(inty) * cos(ZX) - xBUND * sin(ZX)
                y3p(inty) = x2p(inty) * sin(ZX) + xBUND * cos(ZX)
            Next

            For inty = 1 To 6 - 1
                DrawLine3dRev2(g, penSL, x3p(inty), y3p(inty), z2p(inty), _
                                         x3p(inty + 1), y3p(inty + 1), z2p(inty + 1), sngZX, sngZY, x, y, z, _
                                         sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale, 1)
            Next inty
            ' This segment joins point 6 back to point 1 to close the first outline.
            DrawLine3dRev2(g, penSL, x3p(6), y3p(6), z2p(6), _
                                     x3p(1), y3p(1), z2p(1), sngZX, sngZY, x, y, z, _
                                     sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale, 1)

            ' The second edge at -W/2 goes into slots 7 to 12, so index i + 6 is always the
            ' partner of index i on the other side of the slot.
            For inty = 1 To 6
                x3p(inty + 6) = x2p(inty) * cos(ZX) - xUND * sin(ZX)
                y3p(inty + 6) = x2p(inty) * sin(ZX) + xUND * cos(ZX)
            Next

            For inty = 1 To 6 - 1
                DrawLine3dRev2(g, penSL, x3p(inty + 6), y3p(inty + 6), z2p(inty), _
                                         x3p(inty + 7), y3p(inty + 7), z2p(inty + 1), sngZX, sngZY, x, y, z, _
                                         sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale, 1)
            Next inty
            DrawLine3dRev2(g, penSL, x3p(12), y3p(12), z2p(6), _
                                     x3p(7), y3p(7), z2p(1), sngZX, sngZY, x, y, z, _
                                     sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale, 1)

            ' These two lines join the slot-bottom points of the two outlines, closing the slot
            ' across its width at depth u2.
            DrawLine3dRev2(g, penSL, x3p(5), y3p(5), z2p(1), _
                                     x3p(11), y3p(11), z2p(1), sngZX, sngZY, x, y, z, _
                                     sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale, 1)
            DrawLine3dRev2(g, penSL, x3p(6), y3p(6), z2p(5), _
                                     x3p(12), y3p(12), z2p(5), sngZX, sngZY, x, y, z, _
                                     sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale, 1)
            ' For the four points on bore circles, an arc spans between each +W/2 point and its
            ' -W/2 partner at that point's axial offset, following the bore surface across the
            ' slot.
            For i2 = 1 To 4
                DrawArc3dByCSERev2(g, penSL, "Z", x3p(i2), y3p(i2), x3p(i2 + 6), y3p(i2 + 6), 0, 0, 0, 0, x, y, z + z2p(i2), _
                             myAP.sngMateCompensateAngle, sngEW, sngNS, 60, sngScale, 1)
            Next
        Else
            ' Without a slot, the hub bore is shown as plain circles: the larger diameter at the
            ' face, the bore after the chamfer, and the small end near the far face.
            DrawCircle3dRev2(g, penSL, y1, 0, 0, -(e), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                        60, sngScale, 0.25, aryP1Frame)
            DrawCircle3dRev2(g, penSL, n, 0, 0, -(e - (k * intDirector)), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                        60, sngScale, 0.25, aryP1Frame)
            DrawCircle3dRev2(g, penSL, ang, 0, 0, -(e - dblDistanceToHubFace + (k * intDirector)), sngZX, sngZY, x, y, z, sngMateCompAngleRAD, sngEW, sngNS, _
                        60, sngScale, 0.25, aryP1Frame)

        End If
        ' These edges run whichever branch was taken: the near chamfer from y1 to n, the far
        ' chamfer from x1 to ang, and the taper from ang back to n.
        DrawCylinderEdgesRev2(g, penSL, "Z", y1, 0, 0, -(e), n, 0, 0, -(e - (k * intDirector)), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)
        DrawCylinderEdgesRev2(g, penSL, "Z", x1, 0, 0, -(e - dblDistanceToHubFace), ang, 0, 0, -(e - dblDistanceToHubFace + (k * intDirector)), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)
        DrawCylinderEdgesRev2(g, penSL, "Z", ang, 0, 0, -(e - dblDistanceToHubFace + (k * intDirector)), n, 0, 0, -(e - (k * intDirector)), x, y, z, sngShaftAngle, sngMateCompAngleRAD, sngEW, sngNS, Scale)

        'draw tap holes
        Dim sngTapSize As Single = _
        S.Bushing.sngBushingTapSize(S.Mounting_Split_Taper_Bushing, S.Inch)
        Dim sngTapDepth As Single = S.Bushing.sngTapDepth(sngTapSize)
        Dim sngTapDrill As Single = S.Bushing.sngTapDrillSize(sngTapSize, S.Inch)
        Dim sngTapDrillDepth As Single = S.Bushing.sngTapDrillDepth(sngTapSize)
        ' The bolt circle diameter is halved, so sngBoltCircle is a radius.
        Dim sngBoltCircle As Single = S.Bushing.sngBoltCircle(S.Mounting_Split_Taper_Bushing, S.Inch) / 2
        ' The tapped-hole depth reference is the full hub width, but here a side counts whenever
        ' its hub diameter is above zero.
        Dim sngZDepth As Single = S.dblMidPlane * 2
        If S.dblHubDiameterSide(1) > 0 Then _
                      sngZDepth = sngZDepth + S.dblHubProjectionSide(1)
        If S.dblHubDiameterSide(2) > 0 Then _
                      sngZDepth = sngZDepth + S.dblHubProjectionSide(2)
        Dim HoleCount As Short = S.Bushing.intNumberOfTapHoles(S.Mounting_Split_Taper_Bushing, S.Inch)
        Dim x4, y4, f4 As Double
        ' When HoleCount is zero, For 0 To -1 runs no iterations and no holes are drawn.
        For intStep = 0 To HoleCount - 1
            ' VB's / returns a Double here, so holes are spaced evenly. For example, three holes
            ' sit at 0°, 120° and 240°, and each is then shifted by the mate compensation angle.
            f4 = (intStep / HoleCount) * PI * 2
            ' Sin gives x and Cos gives y, so angle zero lies on the +Y axis of the bolt circle.
            x4 = Sin(f4 + myAP.sngMateCompensateAngle) * sngBoltCircle
            y4 = Cos(f4 + myAP.sngMateCompensateAngle) * sngBoltCircle
            ' The tapped hole is passed -y rather than y as its Y origin, unlike the other
            ' helpers.
            DrawTappedHoleRev2(g, penSL, intDirector, "Z", sngTapSize, sngTapDrill, sngTapDrillDepth, sngTapDepth, 2.059, x4, y4, _
                               -(e), 0, 0, x, _
                               -y, z, sngZDepth, 0, sngEW, sngNS, sngScale)

            ' Hex screws are drawn only for styles from the B bushing onward, pointing opposite to
            ' intDirector, with their heads beyond the flange and undercut from e.
            If S.Mounting_Split_Taper_Bushing >= Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore Then
                DrawHexScrew3dRev2(g, penSL, -intDirector, sngTapSize, sFlange, sFlange + j, x4, y4, -(e + j + sFlange), 0, sngShaftAngle, x, y, z, 0, myAP.sngMateCompensateAngle, sngEW, sngNS, CSng(S.Inch), sngScale)
            End If


        Next

        penSL.Color = clrOriginalPen

    End Sub


End Module

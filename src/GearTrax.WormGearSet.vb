' Draws a worm gear set as a 3D wireframe onto a GDI+ Graphics. DrawWormGearSet chooses the worm
' and wheel body routines from Enveloping_System and the two visibility flags, then adds the wheel
' teeth and hub. The body routines fill a small table of axial-position/diameter stations and turn
' it into circles, ring faces and connecting edges, mirrored about the mid-plane. The tooth
' routines read profile entities from colWormToothEntities and colWheelToothEntities and draw them
' as straight segments. All routines share the view angles sngEW/sngNS, and pitch-line overlays
' are skipped whenever blnMouseDownSmoothing is set.
Partial Public Class WormGearSet
    Inherits Materials

    ''' <summary>
    ''' Single-enveloping, non-enveloping and duplex worms share the plain revolved body; any other
    ''' system falls through to the double-enveloping worm. For the wheel, non-enveloping and duplex
    ''' use the flat-rim body and every other system uses the throated body.
    ''' </summary>
    Sub DrawWormGearSet(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        If blnWormVisible = True Then
            If Enveloping_System = Enveloping.Single_Enveloping Then
                DrawWormRevolve(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            ElseIf Enveloping_System = Enveloping.Non_Enveloping Then
                DrawWormRevolve(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            ElseIf Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                DrawWormRevolve(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            Else
                DrawWormRevolveDoubleEnveloping(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            End If
        End If

        If blnWheelVisible = True Then
            If Enveloping_System = Enveloping.Non_Enveloping Then
                DrawWormGearRevolveNonEnveloping(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            ElseIf Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                DrawWormGearRevolveNonEnveloping(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            Else
                DrawWormGearRevolve(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            End If
            DrawGearTeeth(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
            ' The hub is drawn with sngEW + 90, which matches the 90-degree turn the wheel body
            ' routines apply to their own local copy of sngEW.
            DrawHub(G, WGS, myAP, WGS.dblCenterDistance, myAP.sngMateAngle, 0, sngEW + 90, sngNS, Scale, myPen, 1)
        End If
    End Sub
    Sub DrawGearTeeth(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        Dim i As Short
        Dim theta As Single
        Dim pPitchToolTip As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
        Dim dash As Single() = {2, 2, 15, 2, 2, 2}
        pPitchToolTip.DashPattern = dash

        Dim offset As Single
        Dim SW As Single

        ' Axial advance of the helix across half the face width, expressed in leads per thread.
        ' For example, face 1, helix 5° (tan ≈ 0.0875), lead 0.5 and 2 threads give 1 × 0.0875 / 2
        ' / 0.5 / 2 ≈ 0.044.
        offset = WGS.dblGearFaceWidth * Math.Tan(WGS.dblWormHelixAngle * (Math.PI / 180)) / 2 / WGS.dblGearLead / WGS.intThreads
        ' SW is the worm-to-wheel speed ratio, used to turn the worm's compensation angle into the
        ' wheel's. For example, 2 threads and 40 teeth give 0.05, so a 90° worm angle becomes 4.5°
        ' on the wheel; the sign flips for a left-hand gear.
        SW = WGS.intThreads / WGS.intNumberOfTeeth

        If WGS.Direction_Gear = Direction.Left_hand Then
            SW = -SW
        End If

        If WGS.dblGearFaceWidth < 0.05 Then
            WGS.dblGearFaceWidth = WGS.dblGearFaceWidth + 1 - 1
        End If

        ' Non-enveloping and duplex sets get a single straight helical pitch pattern. The other
        ' systems get one pair of cycloidal helices per tooth.
        If Not blnMouseDownSmoothing Then
            If Enveloping_System = Enveloping.Non_Enveloping Or
                    Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                DrawPitchLinesRev3(G, pPitchToolTip, WGS.dblPitchDiameter,
                    WGS.dblFaceWidth / 2, WGS.dblFaceWidth / -2,
                    sngEW, sngNS,
                    myAP.dblX, -myAP.dblY - WGS.dblCenterDistance, myAP.dblZ, WGS.dblWormHelixAngle, WGS.Direction_Gear, WGS.intNumberOfTeeth,
                    myAP.sngMateCompensateAngle * SW, True, 90, Scale / WGS.Inch)
            Else
                ' The loop runs to intNumberOfTeeth inclusive, so theta goes from 0 to 360 and the
                ' first and last paths coincide. For example, 40 teeth give 41 passes, 9° apart.
                For i = 0 To WGS.intNumberOfTeeth
                    theta = (i / WGS.intNumberOfTeeth) * 360

                    ' The two calls differ only in the ±1 argument, which draws the mirrored pair
                    ' of paths for the same tooth angle.
                    DrawCycloidalHelix(G, pPitchToolTip,
                          WGS.dblWormPitchDiameter + 2 * WGS.dblAddendumModificationWheel, WGS.dblCenterDistance, -myAP.dblZ, WGS.intThreads, WGS.intNumberOfTeeth, offset,
                          90, 1, (Not WGS.blnCCW),
                          -myAP.dblX, -myAP.dblY, -myAP.dblZ, -myAP.sngMateCompensateAngle * SW, myAP.sngMateAngle,
                          sngEW, sngNS, theta, 60, Scale / WGS.Inch, 1 / 4)

                    DrawCycloidalHelix(G, pPitchToolTip,
                          WGS.dblWormPitchDiameter + 2 * WGS.dblAddendumModificationWheel, WGS.dblCenterDistance, -myAP.dblZ, WGS.intThreads, WGS.intNumberOfTeeth, offset,
                          90, -1, (Not WGS.blnCCW),
                          -myAP.dblX, -myAP.dblY, -myAP.dblZ, -myAP.sngMateCompensateAngle * SW, myAP.sngMateAngle,
                          sngEW, sngNS, theta, 60, Scale / WGS.Inch, 1 / 4)
                Next i
            End If
        End If
        ' Both single-tooth profiles are drawn after the pitch lines, whatever the enveloping
        ' system and the smoothing flag.
        DrawWormTooth(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
        DrawWheelTooth(WGS, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
        pPitchToolTip.Dispose()
    End Sub

    Sub DrawWormTooth(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        'Code to generate dxf on worm
        Dim colWormTooth As Collection = colWormToothEntities(False)

        With colWormTooth
            ' A VB Collection is 1-based. Items 1, 3 and 5 are lines and items 2 and 4 are arcs;
            ' the arcs are read but not drawn, and each gap is bridged by a straight segment from
            ' the end of one line to the start of the next.
            Dim s As LineCI = .Item(1)
            Dim t As ArcByCSECI = .Item(2)
            Dim u As LineCI = .Item(3)
            Dim v As ArcByCSECI = .Item(4)
            Dim w As LineCI = .Item(5)

            ' Half the circular pitch. The same five-segment outline is drawn once shifted by
            ' -offset and once by +offset, so two tooth flanks appear a full circular pitch apart.
            Dim offset! = WGS.dblCirclePitch / 2
            ' Coordinates are passed in Z, X, Y order, which turns the profile's own X/Y plane
            ' into the drawing frame.
            DrawLine3dRev2(G, myPen, s.Zs, s.Xs, s.Ys - offset, s.Ze, s.Xe, s.Ye - offset,
                0, 0, 0.0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, s.Ze, s.Xe, s.Ye - offset, u.Zs, u.Xs, u.Ys - offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, u.Zs, u.Xs, u.Ys - offset, u.Ze, u.Xe, u.Ye - offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, u.Ze, u.Xe, u.Ye - offset, w.Zs, w.Xs, w.Ys - offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, w.Zs, w.Xs, w.Ys - offset, w.Ze, w.Xe, w.Ye - offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)


            ' Second copy of the outline, shifted by +offset.
            DrawLine3dRev2(G, myPen, s.Zs, s.Xs, s.Ys + offset, s.Ze, s.Xe, s.Ye + offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, s.Ze, s.Xe, s.Ye + offset, u.Zs, u.Xs, u.Ys + offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, u.Zs, u.Xs, u.Ys + offset, u.Ze, u.Xe, u.Ye + offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, u.Ze, u.Xe, u.Ye + offset, w.Zs, w.Xs, w.Ys + offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            DrawLine3dRev2(G, myPen, w.Zs, w.Xs, w.Ys + offset, w.Ze, w.Xe, w.Ye + offset,
                0, 0, 0, 0, 0,
                sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
        End With
    End Sub

    Sub DrawWheelTooth(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        ' Takes the first entity of the wheel tooth collection as a spline. Its DB array holds
        ' interleaved coordinate pairs: the pair at (i, i+1) is one point.
        Dim splProfileSpline1 As SplineCI = colWheelToothEntities(0, False)(1)
        With splProfileSpline1
            Dim DB As Array = .DB
            ' The last segment starts at index Length-4, so with the step of 2 the loop never
            ' reads past the end. For example, 8 values (4 points) give i = 0, 2, 4 and three
            ' segments.
            Dim intMaxPlus3 = DB.Length - 3
            Dim i As Short

            For i = 0 To intMaxPlus3 Step 2
                ' Each segment joins point i to point i+2. The profile lies in the plane x = 0,
                ' with the second value of each pair negated into Y and the first used as Z.
                DrawLine3dRev2(G, myPen, 0, -DB(i + 1), DB(i),
                    0, -DB(i + 3), DB(i + 2),
                    0, 0, 0.0, 0, 0,
                    sngEW, sngNS, myAP.sngMateAngle * Math.PI / 180, Scale / WGS.Inch)
            Next i
        End With
    End Sub


    ''' <summary>
    ''' Flat-rim wheel body. It fills a station table, draws the face on one side and a mirrored
    ''' face and chamfer circle on the other, then joins the stations with edges.
    ''' </summary>
    Shared Sub DrawWormGearRevolveNonEnveloping(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        Dim pShaded As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)

        Dim i As Short

        ' sngEW is passed by value, so the 90-degree turn into the wheel's axis affects only this
        ' call.
        sngEW += 90

        ' Column 0 is the axial distance from the mid-plane and column 1 is a diameter. Stations 1
        ' to 4 trace the side face, the OD chamfer and the relief start; stations 5 and 6 are
        ' filled but not read by this routine.
        Dim XYpoints(6, 1) As Double
        XYpoints(0, 0) = 0
        XYpoints(0, 1) = WGS.dblShadingID1stSide(WGS)

        XYpoints(1, 0) = WGS.dblGearFaceWidth / 2
        XYpoints(1, 1) = WGS.dblShadingID2ndSide(WGS)

        XYpoints(2, 0) = WGS.dblGearFaceWidth / 2
        XYpoints(2, 1) = WGS.dblGearOD - WGS.dblChamfer * 2

        XYpoints(3, 0) = WGS.dblGearFaceWidth / 2 - WGS.dblChamfer
        XYpoints(3, 1) = WGS.dblGearOD

        XYpoints(4, 0) = WGS.dblStartOfReliefRadius
        XYpoints(4, 1) = WGS.dblGearOD

        XYpoints(5, 0) = 0
        ' Diameter derived from the center distance minus the addendum radius and the wheel's
        ' addendum modification, then doubled.
        XYpoints(5, 1) = (WGS.dblCenterDistance - WGS.dblAddendumRadius - WGS.dblAddendumModificationWheel) * 2

        XYpoints(6, 0) = 0
        XYpoints(6, 1) = WGS.dblCenterDistance

        i = 1
        ' Ring face on the +axial side, spanning the diameters of stations 1 and 2 at half the
        ' face width.
        DrawRingFace3dRev2(G, pShaded,
                XYpoints(i, 1), XYpoints(i + 1, 1), 0, WGS.dblCenterDistance,
                XYpoints(i, 0), XYpoints(i, 0), False,
                0, 0,
                -myAP.dblZ, -myAP.dblY, myAP.dblX,
                sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

        i = 2
        DrawCircle3d(G, pShaded, XYpoints(i, 1),
                        -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, XYpoints(i, 0) + myAP.dblX,
                        myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)

        i = 3
        DrawCircle3d(G, pShaded, XYpoints(i, 1),
                        -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, XYpoints(i, 0) + myAP.dblX,
                        myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)

        i = 2
        ' Mirror of the first ring face at -half face width, with the inner diameter taken from
        ' station 0. The True flag is the only other difference from the near-side call.
        DrawRingFace3dRev2(G, pShaded,
                XYpoints(i - 2, 1), XYpoints(i, 1), 0, WGS.dblCenterDistance,
                -XYpoints(i - 1, 0), -XYpoints(i - 1, 0), True,
                0, 0,
                -myAP.dblZ, -myAP.dblY, myAP.dblX,
                sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
        i = 3
        DrawCircle3d(G, pShaded, XYpoints(i, 1),
                -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (-XYpoints(i, 0) + myAP.dblX),
                myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)

        ' Edges are drawn only between stations at different axial positions. Stations 1 and 2
        ' both sit at half the face width, so that pair never produces edges.
        For i = 1 To 3
            If XYpoints(i, 0) <> XYpoints(i + 1, 0) Then
                DrawEdgesBetween2Circles(G, pShaded, "Z"c,
                    XYpoints(i + 1, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX - XYpoints(i, 0)),
                    XYpoints(i, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX - XYpoints(i + 1, 0)),
                    myAP.sngMateAngle, sngEW, sngNS, Scale / WGS.Inch)
            End If
        Next i
        ' Same edge pass for the mirrored side, walking the stations in reverse and placing them
        ' at positive offsets.
        For i = 4 To 2 Step -1
            If XYpoints(i, 0) <> XYpoints(i - 1, 0) Then
                DrawEdgesBetween2Circles(G, pShaded, "Z"c,
                    XYpoints(i - 1, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX + XYpoints(i, 0)),
                    XYpoints(i, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX + XYpoints(i - 1, 0)),
                    myAP.sngMateAngle, sngEW, sngNS, Scale / WGS.Inch)
            End If
        Next i

        Dim pPitchToolTip As New Pen(myPen.Color, 1 / G.DpiX)
        Dim dash1 As Single() = {8, 4, 2, 4}
        pPitchToolTip.DashPattern = dash1

        ' The dashed pitch circle and the wheel's center mark are drawn only when not smoothing.
        ' Both are placed at the center distance along Y.
        If Not blnMouseDownSmoothing Then
            Dim pPitchToolTip2 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
            Dim dash2 As Single() = {2, 2, 15, 2, 2, 2}
            pPitchToolTip2.DashPattern = dash2

            DrawCircle3d(G, pPitchToolTip2, WGS.dblPitchDiameter,
                -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, myAP.dblX,
                myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)
            DrawCenterPoint3D(G, -myAP.dblZ, WGS.dblCenterDistance / WGS.Inch - myAP.dblY, -myAP.dblX, myAP.sngMateAngle, sngEW, sngNS, Scale)

            pPitchToolTip2.Dispose()
        End If
        pPitchToolTip.Dispose()

        pShaded.Dispose()
    End Sub

    ''' <summary>
    ''' Throated wheel body. It uses the same station table as the flat-rim version, but adds
    ''' station 4's circle and one more edge pair on each side.
    ''' </summary>
    Shared Sub DrawWormGearRevolve(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        Dim pShaded As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)

        Dim i As Short

        sngEW += 90

        Dim XYpoints(6, 1) As Double
        XYpoints(0, 0) = 0
        XYpoints(0, 1) = WGS.dblShadingID1stSide(WGS)

        XYpoints(1, 0) = WGS.dblGearFaceWidth / 2
        XYpoints(1, 1) = WGS.dblShadingID2ndSide(WGS)

        XYpoints(2, 0) = WGS.dblGearFaceWidth / 2
        XYpoints(2, 1) = WGS.dblGearOD - WGS.dblChamfer * 2

        XYpoints(3, 0) = WGS.dblGearFaceWidth / 2 - WGS.dblChamfer
        XYpoints(3, 1) = WGS.dblGearOD

        XYpoints(4, 0) = WGS.dblStartOfReliefRadius
        XYpoints(4, 1) = WGS.dblGearOD

        XYpoints(5, 0) = 0
        XYpoints(5, 1) = (WGS.dblCenterDistance - WGS.dblAddendumRadius - WGS.dblAddendumModificationWheel) * 2

        XYpoints(6, 0) = 0
        XYpoints(6, 1) = WGS.dblCenterDistance

        ' When i is 1, the loop draws the ring face and then sets i to 2, so Next moves straight
        ' to 3. Circles are drawn only for stations 3 and 4 on this side.
        For i = 1 To 4
            If i = 1 Then
                DrawRingFace3dRev2(G, pShaded,
                        XYpoints(i, 1), XYpoints(i + 1, 1), 0, WGS.dblCenterDistance,
                        XYpoints(i, 0), XYpoints(i, 0), False,
                        0, 0,
                        -myAP.dblZ, -myAP.dblY, myAP.dblX,
                        sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                i = 2
            Else
                DrawCircle3d(G, pShaded, XYpoints(i, 1),
                        -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, XYpoints(i, 0) + myAP.dblX,
                        myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)
            End If
        Next i

        XYpoints(1, 1) = WGS.dblShadingID2ndSide(WGS)
        ' Walks stations 5 down to 3 as mirrored circles at -axial offsets (station 5 sits at
        ' offset 0), then ends with the far-side ring face at i = 2.
        For i = 5 To 2 Step -1
            If i = 2 Then
                DrawRingFace3dRev2(G, pShaded,
                        XYpoints(i - 2, 1), XYpoints(i, 1), 0, WGS.dblCenterDistance,
                        -XYpoints(i - 1, 0), -XYpoints(i - 1, 0), True,
                        0, 0,
                        -myAP.dblZ, -myAP.dblY, myAP.dblX,
                        sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                DrawCircle3d(G, pShaded, XYpoints(i, 1),
                        -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (-XYpoints(i, 0) + myAP.dblX),
                        myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)
            End If
        Next i

        ' Edge passes cover stations 1 to 5, one more than the flat-rim body, which links the
        ' relief station to the mid-plane station.
        For i = 1 To 4
            If XYpoints(i, 0) <> XYpoints(i + 1, 0) Then
                DrawEdgesBetween2Circles(G, pShaded, "Z"c,
                    XYpoints(i + 1, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX - XYpoints(i, 0)),
                    XYpoints(i, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX - XYpoints(i + 1, 0)),
                    myAP.sngMateAngle, sngEW, sngNS, Scale / WGS.Inch)
            End If
        Next i
        For i = 5 To 2 Step -1
            If XYpoints(i, 0) <> XYpoints(i - 1, 0) Then
                DrawEdgesBetween2Circles(G, pShaded, "Z"c,
                    XYpoints(i - 1, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX + XYpoints(i, 0)),
                    XYpoints(i, 1), -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, (myAP.dblX + XYpoints(i - 1, 0)),
                    myAP.sngMateAngle, sngEW, sngNS, Scale / WGS.Inch)
            End If
        Next i

        Dim pPitchToolTip As New Pen(myPen.Color, 1 / G.DpiX)
        Dim dash1 As Single() = {8, 4, 2, 4}
        pPitchToolTip.DashPattern = dash1

        If Not blnMouseDownSmoothing Then
            Dim pPitchToolTip2 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
            Dim dash2 As Single() = {2, 2, 15, 2, 2, 2}
            pPitchToolTip2.DashPattern = dash2

            DrawCircle3d(G, pPitchToolTip2, WGS.dblPitchDiameter,
                -myAP.dblZ, WGS.dblCenterDistance - myAP.dblY, myAP.dblX,
                myAP.sngMateAngle, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)
            DrawCenterPoint3D(G, -myAP.dblZ, WGS.dblCenterDistance / WGS.Inch - myAP.dblY, -myAP.dblX, myAP.sngMateAngle, sngEW, sngNS, Scale)

            pPitchToolTip2.Dispose()
        End If
        pPitchToolTip.Dispose()

        pShaded.Dispose()
    End Sub

    ''' <summary>
    ''' Double-enveloping worm body. It draws end faces, chamfers and edges between the worm's
    ''' stations along its axis, then the bore and keyway, and finally one pair of thread paths per
    ''' thread start.
    ''' </summary>
    Shared Sub DrawWormRevolveDoubleEnveloping(WGS As WormGearSet, myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single, sngNS As Single, Rotation As Single, Scale As Single)
        Dim pShaded As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)

        Dim i As Single
        ' XYpoints is filled here but not read by the drawing calls below. Those calls use the
        ' derived diameters and half-lengths instead.
        Dim XYpoints(4, 1) As Double

        XYpoints(0, 0) = 0
        XYpoints(0, 1) = WGS.dblWormBore

        XYpoints(1, 0) = WGS.dblWormLength / 2
        XYpoints(1, 1) = WGS.dblWormBore

        XYpoints(2, 0) = WGS.dblWormLength / 2
        XYpoints(2, 1) = WGS.dblWormOD - WGS.dblChamfer * 2

        XYpoints(3, 0) = WGS.dblWormLength / 2 - WGS.dblChamfer
        XYpoints(3, 1) = WGS.dblWormOD

        XYpoints(4, 0) = 0
        XYpoints(4, 1) = WGS.dblWormOD

        ' Outer diameter of each end face: the OD at the chamfer, less the double-enveloping
        ' chamfer on both sides.
        Dim dblCatchDiameter As Single = WGS.dblWormODatChamfer - WGS.dblWormChamferDoubleEnveloping * 2
        Dim dblShaftDiameterAtChamfer As Single = WGS.dblWormODatChamfer
        Dim dblWormOD As Single = WGS.dblWormOD
        Dim intFace As Single = WGS.dblWormLength / 2
        ' Axial station where the end chamfer meets the worm body, measured from the mid-plane.
        Dim intFaceAtChamfer As Single = WGS.dblWormLength / 2 - WGS.dblWormChamferDoubleEnveloping

        ' End face on the + side, from the chamfered bore diameter out to the catch diameter.
        DrawRingFace3dRev2(G, pShaded, WGS.dblWormBore + WGS.dblWormBoreChamfer * 2, dblCatchDiameter, 0, 0, intFace, intFace, False,
                0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ,
                sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

        DrawCircle3d(G, pShaded, dblShaftDiameterAtChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ + intFaceAtChamfer, 0, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)

        ' The edges step inward from the end face through the chamfer, then the halfway OD, and
        ' reach the full OD at the mid-plane. Together they give the hourglass outline; the same
        ' sequence repeats at negative Z for the other end.
        DrawEdgesBetween2Circles(G, pShaded, "Z"c, dblShaftDiameterAtChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ + intFace, dblCatchDiameter, myAP.dblX, -myAP.dblY, myAP.dblZ + intFaceAtChamfer,
           0, sngEW, sngNS, Scale / WGS.Inch)

        DrawEdgesBetween2Circles(G, pShaded, "Z"c, WGS.dblWormODHalfWayToChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ + intFaceAtChamfer, dblShaftDiameterAtChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ + intFaceAtChamfer / 2,
           0, sngEW, sngNS, Scale / WGS.Inch)

        DrawEdgesBetween2Circles(G, pShaded, "Z"c, dblWormOD, myAP.dblX, -myAP.dblY, myAP.dblZ + intFaceAtChamfer / 2, WGS.dblWormODHalfWayToChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ,
           0, sngEW, sngNS, Scale / WGS.Inch)

        DrawEdgesBetween2Circles(G, pShaded, "Z"c, WGS.dblWormODHalfWayToChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ - intFaceAtChamfer, dblShaftDiameterAtChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ - intFaceAtChamfer / 2,
           0, sngEW, sngNS, Scale / WGS.Inch)

        DrawCircle3d(G, pShaded, dblShaftDiameterAtChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ - intFaceAtChamfer, 0, sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4)

        DrawEdgesBetween2Circles(G, pShaded, "Z"c, dblWormOD, myAP.dblX, -myAP.dblY, myAP.dblZ - intFaceAtChamfer / 2, WGS.dblWormODHalfWayToChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ,
           0, sngEW, sngNS, Scale / WGS.Inch)

        DrawRingFace3dRev2(G, pShaded, WGS.dblWormBore + WGS.dblWormBoreChamfer * 2, dblCatchDiameter, 0, 0, -intFace, -intFace, True,
                        0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ,
                        sngEW, sngNS, 60, Scale / WGS.Inch, 1 / 4, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

        DrawEdgesBetween2Circles(G, pShaded, "Z"c, dblShaftDiameterAtChamfer, myAP.dblX, -myAP.dblY, myAP.dblZ - intFace, dblCatchDiameter, myAP.dblX, -myAP.dblY, myAP.dblZ - intFaceAtChamfer,
                0, sngEW, sngNS, Scale / WGS.Inch)

        With WGS
            ' Bore along X over the full worm length. Key width and height are looked up from the
            ' keyway type, the bore and the unit flag.
            DrawBoreRev2(G, pShaded, "X", .dblWormBore, .dblWormBoreChamfer, -WGS.dblWormLength / 2, WGS.dblWormLength / 2,
                            .Keyway, .dblKeyWidth(.Keyway, .dblBore(WGS), WGS.Inch), .dblKeyHeight(.Keyway, .dblBore(WGS), .Inch),
                            myAP.sngMateCompensateAngle, 0, 0, 0, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle,
                            sngEW, sngNS, Scale / WGS.Inch)
        End With

        If Not blnMouseDownSmoothing Then
            Using pPitchToolTip2 As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
                Dim dash2 As Single() = {2, 2, 15, 2, 2, 2}
                pPitchToolTip2.DashPattern = dash2

                Dim intSection As Single = WGS.dblWormLength / 2 / WGS.dblWormLead
                ' Angular spacing between thread starts in radians. For example, 3 threads give
                ' 2π/3 ≈ 2.094.
                Dim dblDegreesOfThread As Double = 2 * Math.PI / WGS.intThreads   'angle between threads

                ' Each thread path is offset by half the thread spacing.
                Dim RotateBy As Single = Math.PI / WGS.intThreads
                Dim RotationOfAngle As Single
                Dim SWangle As Single
                ' The end value stops one step short of 2π and adds 0.001, so the Single loop
                ' counter still reaches the last start despite rounding. For example, 3 threads
                ' give i ≈ 0, 2.094 and 4.189, which is three passes.
                RotationOfAngle = 2 * Math.PI - dblDegreesOfThread + 0.001
                SWangle = dblDegreesOfThread
                For i = 0 To RotationOfAngle Step SWangle
                    ' The +1 and -1 calls draw the two mirrored halves of each thread path.
                    ' Rotation is converted from radians to degrees for the path routine.
                    DrawDoubleEnvelopingWormPath(G, pPitchToolTip2, -myAP.dblZ, WGS,
                            myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle,
                            sngEW, sngNS, Rotation / (Math.PI / 180), 20, Scale / WGS.Inch, 1 / 4, i + RotateBy, +1)
                    DrawDoubleEnvelopingWormPath(G, pPitchToolTip2, -myAP.dblZ, WGS,
                            myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle,
                            sngEW, sngNS, Rotation / (Math.PI / 180), 20, Scale / WGS.Inch, 1 / 4, i + RotateBy, -1)
                Next i

            End Using
        End If

        pShaded.Dispose()
    End Sub

End Class

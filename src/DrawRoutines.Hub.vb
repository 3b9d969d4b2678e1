' Draws the hubs, bore, keyway, set screws or taper bushing, and the dashed centerline of one gear
' component at its assembly position. Splines return at once. Every other type goes through the
' same fixed order: hub solids for each side, then either the bore with keyway and set screws or a
' taper bushing, then the centerline and center point. Each step picks its geometry by component
' type: worm set, bevel, or everything else. Worm calls reorder the coordinates to (-Z, Y, X),
' while the other types pass (X, Y, Z). All drawing goes through the shared Graphics, view angles
' sngEW and sngNS, and a scale.
Partial Module DrawRoutines

    Public Sub DrawHub(ByVal g As Graphics, ByVal objCom As Object, ByVal myAP As GearTrax.AssyPosition, ByVal Yadder As Double, ByVal MateAngle As Single, ByVal BevelShaftAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal myScale As Single, ByVal penSL As Pen, ByVal intWorm As Short)

        ' Both spline types leave before anything is drawn, so they get no hub, bore or centerline
        ' from this routine.
        If TypeOf objCom Is SplineInternal Then Exit Sub
        If TypeOf objCom Is SplineExternal Then Exit Sub

        ' Y is negated here, and the hub calls and most centerline calls use this flipped value,
        ' while the bore calls still read myAP.dblX and myAP.dblZ directly.
        Dim Y As Double = -myAP.dblY
        Dim Z As Double = myAP.dblZ
        ' Scale per unit of the component, used by the Rev2 and bevel helpers; if Inch were 1,
        ' sngScale would equal myScale. DrawKeySetScrew and the taper bushing calls get the
        ' unscaled myScale instead.
        Dim sngScale As Single = myScale / objCom.Inch

        ' A hub side is drawn only when both its diameter and projection are non-zero; And
        ' evaluates both operands, so both properties are always read.
        If objCom.dblHubDiameterSide(1) <> 0 And objCom.dblHubProjectionSide(1) <> 0 Then

            If TypeOf objCom Is WormGearSet Then
                Dim objWorm As WormGearSet = CType(objCom, WormGearSet)
                ' For a worm set the center distance is passed as an extra offset and the axes are
                ' passed as (-Z, Y, X), which orients the worm's axis differently from the spur
                ' path below; True marks this as the side 1 hub.
                DrawHubRevolveRev2(g, penSL, objCom, myAP, 0, objWorm.dblCenterDistance, objWorm.dblMidPlane, 0, 0, -Z, Y, myAP.dblX, objWorm.dblHubDiameterSide(1), objWorm.dblHubProjectionSide(1), objWorm.dblHubFilletSide(1), True, myAP.sngMateAngle, sngEW, sngNS, sngScale)

            ElseIf TypeOf objCom Is Bevel Then
                With CType(objCom, Bevel)
                    ' A bevel's side 1 hub starts at apex-to-back minus its projection, so it ends
                    ' flush with the back. The bevel's own shaft angle and the caller's MateAngle
                    ' are passed rather than myAP.sngMateAngle.
                    DrawHubRevolveBevels(g, penSL, objCom, myAP, 0, 0, .dblApextoBack - objCom.dblHubProjectionSide(1), 0, 0, myAP.dblX, Y, Z, objCom.dblHubDiameterSide(1), objCom.dblHubProjectionSide(1), objCom.dblHubFilletSide(1), True, myAP.dblBevelShaftAngle, MateAngle, sngEW, sngNS, sngScale)
                End With
            Else
                DrawHubRevolveRev2(g, penSL, objCom, myAP, 0, 0, objCom.dblMidPlane, 0, 0, myAP.dblX, Y, Z, objCom.dblHubDiameterSide(1), objCom.dblHubProjectionSide(1), objCom.dblHubFilletSide(1), True, myAP.sngMateAngle, sngEW, sngNS, sngScale)
            End If
        End If

        ' Same non-zero test for side 2; the calls below pass False to mark side 2.
        If objCom.dblHubDiameterSide(2) <> 0 And objCom.dblHubProjectionSide(2) <> 0 Then

            If TypeOf objCom Is WormGearSet Then
                Dim objWorm As WormGearSet = CType(objCom, WormGearSet)
                DrawHubRevolveRev2(g, penSL, objCom, myAP, 0, objWorm.dblCenterDistance, objWorm.dblMidPlane, 0, 0, -Z, Y, myAP.dblX, objWorm.dblHubDiameterSide(2), objWorm.dblHubProjectionSide(2), objWorm.dblHubFilletSide(2), False, myAP.sngMateAngle, sngEW, sngNS, sngScale)
            ElseIf TypeOf objCom Is Bevel Then
                'not all bevels have 3 segments
            Else
                DrawHubRevolveRev2(g, penSL, objCom, myAP, 0, 0, objCom.dblMidPlane, 0, 0, myAP.dblX, Y, Z, objCom.dblHubDiameterSide(2), objCom.dblHubProjectionSide(2), objCom.dblHubFilletSide(2), False, myAP.sngMateAngle, sngEW, sngNS, sngScale)
            End If
        End If


        Dim sngKeywayAngleOffset As Single = 0

        ' With the keyway on a tooth center, the keyway is rotated by half a tooth pitch, PI /
        ' teeth; for 20 teeth that is about 0.157 rad.
        If objCom.Keyway_Position = KeywayPos.On_Tooth_Center Then sngKeywayAngleOffset = Math.PI / objCom.intNumberOfTeeth

        ' The bore, keyway and set screws are drawn only for parts mounted without a split taper
        ' bushing; otherwise the bushing routines in the Else branch draw the mounting.
        If objCom.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.None Then

            ' With a bore of zero or less, no bore is drawn, but set screws can still be drawn
            ' below.
            If objCom.dblBore(objCom) > 0 Then

                ' With hubs on both sides, the bore runs through both: from -(mid + proj1) to mid
                ' + proj2. For mid 0.5, proj1 1 and proj2 0.75 that is -1.5 to 1.25.
                If objCom.dblHubDiameterSide(1) <> 0 And objCom.dblHubProjectionSide(1) <> 0 And objCom.dblHubDiameterSide(2) <> 0 And objCom.dblHubProjectionSide(2) <> 0 Then
                    If TypeOf objCom Is WormGearSet Then
                        ' Only the worm path adds Yadder to Y; the other types here use Y
                        ' unchanged.
                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -(objCom.dblMidPlane + objCom.dblHubProjectionSide(1)), (objCom.dblMidPlane + objCom.dblHubProjectionSide(2)), objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y + Yadder, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                    ElseIf TypeOf objCom Is Bevel Then
                        With CType(objCom, Bevel)
                            ' The web is rounded to 4 decimals before the zero test, so a tiny
                            ' leftover value still counts as no web. Without a web the bore starts
                            ' at apex-to-face, with one at apex-to-web, and it always ends at
                            ' apex-to-back.
                            If Math.Round(objCom.dblWeb, 4) = 0 Then
                                DrawBoreRev2(g, penSL, "X", .dblBore(objCom), .dblBoreChamfer, .dblApexToFace, .dblApextoBack, .Keyway, .dblKeyWidth(objCom.Keyway, .dblBore(objCom), .Inch), .dblKeyHeight(.Keyway, .dblBore(objCom), .Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                            Else
                                DrawBoreRev2(g, penSL, "X", .dblBore(objCom), .dblBoreChamfer, .dblApexToWeb, .dblApextoBack, .Keyway, .dblKeyWidth(.Keyway, .dblBore(objCom), .Inch), .dblKeyHeight(.Keyway, .dblBore(objCom), .Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                            End If
                        End With
                    Else
                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -(objCom.dblMidPlane + objCom.dblHubProjectionSide(1)), (objCom.dblMidPlane + objCom.dblHubProjectionSide(2)), objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                    End If

                ElseIf objCom.dblHubDiameterSide(1) <> 0 And objCom.dblHubProjectionSide(1) <> 0 Then

                    ' Only side 1 has a hub. Here the bevel paths pass the negated bevel shaft
                    ' angle, unlike the two-hub bevel path above.
                    If TypeOf objCom Is Bevel Then
                        With CType(objCom, Bevel)
                            If Math.Round(objCom.dblWeb, 4) = 0 Then
                                DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, .dblApexToFace, .dblApextoBack, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, -myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                            Else
                                DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, .dblApexToWeb, .dblApextoBack, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, -myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                            End If
                        End With
                    ElseIf TypeOf objCom Is WormGearSet Then

                        ' VB's / is floating division, so intThreads / teeth does not truncate; 2
                        ' threads, 40 teeth and a mate angle of 0.5 give 0.025. The worm bore uses
                        ' this negated value instead of the mate compensate angle.
                        Dim threads As Single = objCom.intThreads / objCom.intNumberOfTeeth * myAP.sngMateCompensateAngle

                        ' The bore spans from -(mid + proj1) to the mid plane. Yadder goes in a
                        ' different argument slot than in the two-hub worm call, and the axes are
                        ' again (-Z, Y, X).
                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -(objCom.dblMidPlane + objCom.dblHubProjectionSide(1)), objCom.dblMidPlane, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), -threads + sngKeywayAngleOffset, 0, Yadder, 0, 0, 0, -myAP.dblZ, Y, myAP.dblX, myAP.dblBevelShaftAngle, -threads + sngKeywayAngleOffset, sngEW, sngNS, sngScale)

                    Else
                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -(objCom.dblMidPlane + objCom.dblHubProjectionSide(1)), objCom.dblMidPlane, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                    End If

                ElseIf objCom.dblHubDiameterSide(2) <> 0 And objCom.dblHubProjectionSide(2) <> 0 Then

                    ' Only side 2 has a hub; bevels fall into the Else below with every other
                    ' non-worm type.
                    If TypeOf objCom Is WormGearSet Then

                        Dim threads As Single = objCom.intThreads / objCom.intNumberOfTeeth * myAP.sngMateCompensateAngle

                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -objCom.dblMidPlane, (objCom.dblMidPlane + objCom.dblHubProjectionSide(2)), objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), -threads + sngKeywayAngleOffset, 0, Yadder, 0, 0, 0, -myAP.dblZ, Y, myAP.dblX, myAP.dblBevelShaftAngle, -threads + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                    Else
                        ' Here the bore is given from mid + proj2 to -mid, the opposite order to
                        ' the worm call above.
                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, (objCom.dblMidPlane + objCom.dblHubProjectionSide(2)), -objCom.dblMidPlane, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                    End If

                Else

                    ' With no hubs at all, non-bevel bores span just the gear body, from -mid to
                    ' +mid.
                    If TypeOf objCom Is Bevel Then
                        With CType(objCom, Bevel)
                            If Math.Round(objCom.dblWeb, 4) = 0 Then
                                DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, .dblApexToFace, (.dblMidPlane + .dblHubProjectionSide(2)), objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, -myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                            Else
                                DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, objCom.dblApexToWeb, (objCom.dblMidPlane + objCom.dblHubProjectionSide(2)), objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, Z, -myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                            End If
                        End With
                    ElseIf TypeOf objCom Is WormGearSet Then

                        Dim threads As Single = CType(objCom, WormGearSet).intThreads / CType(objCom, WormGearSet).intNumberOfTeeth * myAP.sngMateCompensateAngle

                        DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -objCom.dblMidPlane, objCom.dblMidPlane, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), -threads + sngKeywayAngleOffset, 0, Yadder, 0, 0, 0, -myAP.dblZ, Y, myAP.dblX, -myAP.dblBevelShaftAngle, -threads + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                    Else
                        ' A DIN 6885 keyway takes its height from dblKeyHeightDIN6885t2. In this
                        ' no-hub branch, both spur calls pass the sum of bevel and spur shaft
                        ' angles.
                        If objCom.Keyway = HubBore.BoreKeyway.DIN_6885_Keyway Then
                            DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -objCom.dblMidPlane, objCom.dblMidPlane, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeightDIN6885t2(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle + myAP.dblSpurShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                        Else
                            DrawBoreRev2(g, penSL, "X", objCom.dblBore(objCom), objCom.dblBoreChamfer, -objCom.dblMidPlane, objCom.dblMidPlane, objCom.Keyway, objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch), myAP.sngMateCompensateAngle + sngKeywayAngleOffset, 0, 0, 0, 0, 0, myAP.dblX, Y, myAP.dblZ, myAP.dblBevelShaftAngle + myAP.dblSpurShaftAngle, myAP.sngMateCompensateAngle + sngKeywayAngleOffset, sngEW, sngNS, sngScale)
                        End If
                    End If
                End If
            End If

            ' Set screws are drawn per hub side, with a 0.01 threshold rather than zero, so a hub
            ' dimension of 0.005 still gets a hub but no set screw.
            If objCom.Standard_set_screw = True Then
                If objCom.dblHubDiameterSide(1) > 0.01 And objCom.dblHubProjectionSide(1) > 0.01 Then DrawKeySetScrew(g, objCom, myAP, 1, sngEW, sngNS, myScale, penSL)
                If objCom.dblHubDiameterSide(2) > 0.01 And objCom.dblHubProjectionSide(2) > 0.01 Then DrawKeySetScrew(g, objCom, myAP, 2, sngEW, sngNS, myScale, penSL)
            End If

        Else
            If TypeOf objCom Is Bevel Then
                ' Bevels get their own bushing routine with the negated shaft angle; all other
                ' types go to DrawTaperBushingRev2 with zero offsets.
                DrawTaperBushingBevel(g, CType(objCom, Bevel), myAP, Yadder, MateAngle, -myAP.dblBevelShaftAngle, sngEW, sngNS, myScale, penSL)
            Else
                DrawTaperBushingRev2(g, objCom, myAP, Yadder, MateAngle, 0, 0, 0, sngEW, sngNS, myScale, penSL)
            End If
        End If

        ' The alpha comes from the hash code of the pitch-line intensity option and the color from
        ' the pitch-line color option. The width is 1 / DpiX, about 0.0104 at 96 DPI.
        Dim penCL As New Pen(Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode(), Default1.objOptions.Style.Color_Pitch_Line), 1 / g.DpiX)
        ' GDI+ dash values are multiples of the pen width, giving long dash, gap, short dash, gap.
        Dim sngDash As Single() = {8, 4, 2, 4}
        penCL.DashPattern = sngDash

        ' The centerline reaches 1.3 times (proj1 + mid) on each side; with proj1 1 and mid 0.5 it
        ' runs from -1.95 to 1.95. The worm uses side 1 for both ends and shifts Y by the center
        ' distance.
        If TypeOf objCom Is WormGearSet Then
            DrawLine3dRev2(g, penCL, 0, 0, (objCom.dblHubProjectionSide(1) + objCom.dblMidPlane) * 1.3, 0, 0, -((objCom.dblHubProjectionSide(1) + objCom.dblMidPlane) * 1.3), 0, 0, -Z, Y + CType(objCom, WormGearSet).dblCenterDistance, myAP.dblX, sngEW, sngNS, 0, sngScale, 1)
            DrawCenterPoint2DRev2(g, -myAP.dblZ, myAP.dblY, myAP.dblX, 0, sngEW, sngNS, sngScale)
        ElseIf TypeOf objCom Is Bevel Then
            ' Bevel and default centerlines use side 2 for the far end; with no side 2 hub they
            ' reach only 1.3 times mid on that side.
            DrawLine3dRev2(g, penCL, 0, 0, (objCom.dblHubProjectionSide(1) + objCom.dblMidPlane) * 1.3, 0, 0, (-objCom.dblHubProjectionSide(2) - objCom.dblMidPlane) * 1.3, 0, -myAP.dblBevelShaftAngle, myAP.dblX, myAP.dblY, Z, sngEW, sngNS, 0, sngScale, 1)
            DrawCenterPoint2DRev2(g, myAP.dblX, myAP.dblY, myAP.dblZ, 0, sngEW, sngNS, sngScale)
        Else
            DrawLine3dRev2(g, penCL, 0, 0, -((objCom.dblHubProjectionSide(1) + objCom.dblMidPlane) * 1.3), 0, 0, (objCom.dblHubProjectionSide(2) + objCom.dblMidPlane) * 1.3, 0, myAP.dblBevelShaftAngle, myAP.dblX, -myAP.dblY, Z, sngEW, sngNS, 0, sngScale, 1)
            ' The default center point takes its mate angle from DefaultGTX.objAPSpurGear2, not
            ' from myAP.
            DrawCenterPoint2DRev2(g, myAP.dblX, myAP.dblY, Z, DefaultGTX.objAPSpurGear2.sngMateAngle, sngEW, sngNS, sngScale)
        End If

        ' Only the pen created here is disposed; penSL is left to the caller.
        penCL.Dispose()

    End Sub
End Module

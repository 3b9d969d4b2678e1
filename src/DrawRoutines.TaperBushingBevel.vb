' Draws a projected 3-D view of a split taper bushing seated in a bevel gear hub, including its
' bore, an optional keyway slot through the hub, and the tapped holes and cap screws around the
' bolt circle. The single routine reads every dimension from the Bevel's bushing tables, keyed by
' bushing type and unit flag. It picks a direction sign from the side the bushing mounts on and
' derives axial Z stations from those values. It then passes circles, cylinder edges, lines, arcs,
' the bore, tapped holes and hex screws to the module's Rev2 helpers, which all share the same
' assembly origin, shaft angle and view angles.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text

Partial Module DrawRoutines


    ''' <summary>
    ''' B supplies gear and bushing geometry and myAP the assembly origin. Yadder shifts only the
    ''' local drawing centre's Y; the reference origin passed to helpers stays at the unshifted myAP
    ''' coordinates. sngMateAngleDeg is converted to radians at each circle and cylinder call.
    ''' </summary>
    Public Sub DrawTaperBushingBevel(ByVal g As Graphics, ByVal B As Bevel, ByVal myAP As AssyPosition, ByVal Yadder As Double, ByVal sngMateAngleDeg As Single, ByVal sngShaftAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single, ByVal penSL As Pen)
        '-----------------------------------------------------------------------
        'draws straight bevel bushing and bore per assignment made in bushing frame
        'frame fills in diameters, lengths and tap hole info
        '-----------------------------------------------------------------------
        Dim dblZ As Double
        Dim dblX As Double
        Dim dblY As Double
        ' Holds +1 or -1 and is multiplied into projection, length and flange thickness, so one
        ' set of formulas mirrors the drawing to the gear's other side.
        Dim dblDir As Short 'position of bushing on bevel at mounting distance
        Dim dblProjection As Double
        Dim sngScale1 As Single
        Dim dblFilletDia As Double
        Dim dblOuterDia As Double
        Dim dblBushingID As Double
        Dim dblBushingRootDia As Double
        Dim dblSmallEndDia As Double
        Dim dblLength As Double
        Dim dblFlangeThickness As Double
        Dim dblUpperHubDia As Double
        Dim dblLowerHubDia As Double
        Dim dblHubBoreDia As Double

        ' The caller's Pen is drawn at alpha 120 here and its colour is restored before returning.
        Dim clrOriginalPen As Color = penSL.Color
        penSL.Color = Color.FromArgb(120, penSL.Color)

        ' These are the centre for circles and cylinders. Only Y gets the Yadder offset.
        dblX = myAP.dblX
        dblY = myAP.dblY + Yadder
        dblDir = 1

        ' This is Scale divided by B.Inch. The bore, slot, hub circles, tapped holes and screws
        ' use it, while the bushing outline calls pass the plain Scale.
        sngScale1 = Scale / B.Inch

        'define key bushing dimensions
        If B.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_2nd_Side Then
            ' Set only for the second-side mounting. Every other side value keeps the +1 from
            ' above.
            dblDir = -1
        End If
        ' Signed by dblDir, so on the second side it is negative and every later "dblZ -
        ' dblProjection" moves the other way along the axis.
        dblProjection = B.Bushing.dblUnderCutWidth(B.Mounting_Split_Taper_Bushing, B.Inch) * dblDir
        dblFilletDia = B.Bushing.dblFillet(B.Mounting_Split_Taper_Bushing, B.Inch)
        dblOuterDia = B.Bushing.dblOD(B.Mounting_Split_Taper_Bushing, B.Inch)
        dblBushingID = B.Bushing.dblBushingBore(B.Mounting_Split_Taper_Bushing, B.Inch)
        ' The root diameter removes one fillet from each side of the bore. For example, an ID of
        ' 2.0 with a fillet of 0.125 gives 1.75.
        dblBushingRootDia = dblBushingID - dblFilletDia * 2
        dblSmallEndDia = B.Bushing.dblSmallEnd(B.Mounting_Split_Taper_Bushing, B.Inch)
        ' Length and flange thickness are stored already signed. Later expressions such as dblZ -
        ' dblLength need no further dblDir factor.
        dblLength = B.Bushing.dblLength(B.Mounting_Split_Taper_Bushing, B.Inch) * dblDir
        dblFlangeThickness = B.Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch) * dblDir

        'define key gear dimensions
        dblUpperHubDia = B.dblMidPlane

        ' Converts the mounting side to a 1-based index into the per-side hub arrays, matching the
        ' fixed indexes 1 and 2 used for the OD further down. A hub diameter above 0.01 counts as
        ' present, so that side's hub projection is added to the offset.
        If B.dblHubDiameterSide(B.Mounting_Bushing_Side.GetHashCode + 1) > 0.01 Then
            ' dblZ is the bushing's flange face. It is built from the assembly Z, the signed
            ' undercut projection, and then mid-plane, unsigned flange thickness and hub
            ' projection, all multiplied by dblDir.
            dblZ = myAP.dblZ + (dblProjection) + dblDir * (B.dblMidPlane + B.Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch) + B.dblHubProjectionSide(B.Mounting_Bushing_Side.GetHashCode + 1))
        Else
            ' Same as above, but no hub extends the face on this side.
            dblZ = myAP.dblZ + (dblProjection) + dblDir * (B.dblMidPlane + B.Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch))
        End If

        ' The same array variable is passed to every circle call below.
        Dim arrPnts() As PointF = Nothing

        With B
            'drawing bushing bore
            If dblDir = -1 Then
                'get bushing apex to cone center
                If .dblWeb > 0 Then
                    ' On the second side the face Z computed above is replaced by one measured
                    ' from the gear apex. The web position is used when the gear has a web,
                    ' otherwise the face position. The flange and hub projection are subtracted,
                    ' and the already negative projection is added.
                    dblZ = .dblApexToWeb + (dblProjection) - (B.Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch) + B.dblHubProjectionSide(B.Mounting_Bushing_Side.GetHashCode + 1))
                Else
                    ' Case with no web: the face distance replaces the web distance, and the
                    ' subtraction is otherwise the same.
                    dblZ = .dblApexToFace + (dblProjection) - (B.Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch) + B.dblHubProjectionSide(B.Mounting_Bushing_Side.GetHashCode + 1))
                End If
            End If


            'cap screw bushing and more
            If B.Mounting_Split_Taper_Bushing >= Bushing.TD Then

                'draw circle behind capscrew head
                DrawCircle3dRev2(g, penSL, dblOuterDia - dblFilletDia * 2, dblX, dblY, dblZ, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)

                'draw circle at bushing O.D.
                DrawCircle3dRev2(g, penSL, dblOuterDia, dblX, dblY, dblZ - (dblFilletDia) * dblDir, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)

                'draw cylinder at bushing O.D.
                DrawCylinderEdgesRev2(g, penSL, "X", dblOuterDia - dblFilletDia * 2, dblX, dblY, dblZ, dblOuterDia, dblX, dblY, dblZ - (dblFilletDia) * dblDir, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)

                'draws bushing O.D. on flange side
                DrawCircle3dRev2(g, penSL, dblOuterDia, dblX, dblY, dblZ - dblFlangeThickness + (dblFilletDia) * dblDir, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)

                'draws bushing cylinder on flange side
                DrawCylinderEdgesRev2(g, penSL, "X", dblOuterDia, dblX, dblY, dblZ - (dblFilletDia) * dblDir, dblOuterDia, dblX, dblY, dblZ - dblFlangeThickness + (dblFilletDia) * dblDir, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)

                'draws bushing fillet on flange side
                DrawCircle3dRev2(g, penSL, dblOuterDia - dblFilletDia * 2, dblX, dblY, dblZ - dblFlangeThickness, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)

                'draws fillet cylinder on flange side
                DrawCylinderEdgesRev2(g, penSL, "X", dblOuterDia, dblX, dblY, dblZ - dblFlangeThickness + (dblFilletDia) * dblDir, dblOuterDia - dblFilletDia * 2, dblX, dblY, dblZ - dblFlangeThickness, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)

                'draw root dia ID cylinder
                DrawCircle3dRev2(g, penSL, dblBushingRootDia, dblX, dblY, dblZ - dblFlangeThickness, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)
                ' The root-diameter bore runs from the flange face a further dblProjection along
                ' the axis. Because projection is signed, the stretch points away from the gear on
                ' either side.
                DrawCircle3dRev2(g, penSL, dblBushingRootDia, dblX, dblY, dblZ - dblFlangeThickness - dblProjection, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)
                ' Joins the two root circles above into the cylinder's edges. This and the outline
                ' above are drawn only for bushing types at or beyond TD.
                DrawCylinderEdgesRev2(g, penSL, "X", dblBushingRootDia, dblX, dblY, dblZ - dblFlangeThickness, dblBushingRootDia, dblX, dblY, dblZ - dblFlangeThickness - dblProjection, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
            End If
            'draw ID at bushing but on the undercut side
            If dblDir = 1 Then
                ' First side: the taper's large end (bushing ID) sits past the face by the
                ' projection plus the unsigned flange thickness, and the small end sits one signed
                ' length away.
                DrawCircle3dRev2(g, penSL, dblBushingID, dblX, dblY, dblZ - (dblProjection) - .Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)
                DrawCircle3dRev2(g, penSL, dblSmallEndDia, dblX, dblY, dblZ - (dblLength), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)
                ' These edges connect the large-end circle to the small-end circle, giving the
                ' taper's cone outline.
                DrawCylinderEdgesRev2(g, penSL, "X", dblBushingID, dblX, dblY, dblZ - (dblProjection) - .Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch), dblSmallEndDia, dblX, dblY, dblZ - (dblLength), myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)

                'draw standard bushing bore
                DrawBoreRev2(g, penSL, "X", .dblBore(B), .dblBoreChamfer, CSng(dblZ - (dblLength)), CSng(dblZ), .Keyway, .dblKeyWidth(.Keyway, .dblBore(B), .Inch), .dblKeyHeight(.Keyway, .dblBore(B), .Inch), myAP.sngMateCompensateAngle, 0, 0, 0, 0, 0, myAP.dblX, myAP.dblY, myAP.dblZ, -myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle, sngEW, sngNS, sngScale1)
            Else
                ' Second side: projection is negative here, so the large end sits beyond the face
                ' by |projection| plus the flange thickness, mirroring the first-side case.
                DrawCircle3dRev2(g, penSL, dblBushingID, dblX, dblY, dblZ - (dblProjection) + .Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)
                DrawCircle3dRev2(g, penSL, dblSmallEndDia, dblX, dblY, dblZ - (dblLength), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, Scale, 0.25, arrPnts)
                ' Cone edges for the mirrored taper, between the same two stations as the circles
                ' above.
                DrawCylinderEdgesRev2(g, penSL, "X", dblBushingID, dblX, dblY, dblZ - (dblProjection) + .Bushing.dblFlangeThickness(B.Mounting_Split_Taper_Bushing, B.Inch), dblSmallEndDia, dblX, dblY, dblZ - (dblLength), myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)

                'draw standard bushing bore
                DrawBoreRev2(g, penSL, "X", .dblBore(B), .dblBoreChamfer, CSng(dblZ), CSng(dblZ - (dblLength)), .Keyway, .dblKeyWidth(.Keyway, .dblBore(B), .Inch), .dblKeyHeight(.Keyway, .dblBore(B), .Inch), myAP.sngMateCompensateAngle, 0, 0, 0, 0, 0, myAP.dblX, myAP.dblY, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle, sngEW, sngNS, sngScale1)
            End If
        End With

        ' These hold the hub's axial gap between face and mounting distance and the lesser hub
        ' bore.
        Dim dblDistance As Double
        Dim dblBoreDia As Double
        ' Hub axial length before signing. For example, a mounting distance of 4.0 and
        ' apex-to-face of 2.5 give 1.5, which becomes -1.5 on the second side after the
        ' multiplication below.
        dblDistance = B.dblMountingDistance - B.dblApexToFace
        ' These overwrite the value given to dblUpperHubDia earlier, so the mid-plane assignment
        ' has no effect on what follows.
        dblLowerHubDia = B.Bushing.dblHubBoreDiaShaded(1, B)
        dblUpperHubDia = B.Bushing.dblHubBoreDiaShaded(2, B)
        ' The larger of the two shaded diameters becomes the hub bore and the smaller becomes the
        ' bore. For example, 3.0 and 2.5 give a hub bore of 3.0 and a bore of 2.5, whichever index
        ' each came from.
        dblHubBoreDia = Formulas.GreaterValue(dblLowerHubDia, dblUpperHubDia)

        dblBoreDia = Formulas.LesserValue(dblLowerHubDia, dblUpperHubDia)

        ' Replaces the bushing-table small end used for the taper above. The slot, hub circles and
        ' hub cylinders that follow all use this hub-side value.
        dblSmallEndDia = B.Bushing.dblSmallEndDia(B)


        ' Signed so dblZ - dblDistance reaches the hub's far end on either side.
        dblDistance = dblDistance * dblDir

        Dim dblCount As Short
        Dim dblAngleStep As Double
        Dim dblOutX, dblOutY As Double
        Dim dblHalfWidth, dblNegHalfWidth As Double
        Dim dblSlotRadius() As Double
        Dim dblSlotZ() As Double
        Dim dblSlotX() As Double
        Dim dblSlotY() As Double
        Dim dblStartAngle As Double
        Dim dblSlotDepth As Double
        Dim dblSlotWidth As Double
        Dim dblOD As Single
        Dim sngTapDiameter As Single
        Dim sngTapDepth As Single
        Dim sngTapDrillDiameter As Single
        Dim sngTapDrillDepth As Single
        Dim sngBoltCircle As Single
        Dim shtCount As Short
        Dim shtNumOfBoltHoles As Short


        With B
            'draw keyway slot through the hub if the bushing has one
            If .Bushing.sK(.Mounting_Split_Taper_Bushing, .Inch) > 0 Then
                ' Arrays are dimensioned to 6 and 12 and used from index 1. Slot points 1-6 form
                ' one side of the slot and 7-12 the other.
                ReDim dblSlotRadius(6)
                ReDim dblSlotZ(6)
                ReDim dblSlotX(12)
                ReDim dblSlotY(12)
                dblSlotDepth = .Bushing.sK(.Mounting_Split_Taper_Bushing, .Inch)
                dblSlotWidth = .Bushing.sW(.Mounting_Split_Taper_Bushing, .Inch)
                dblHalfWidth = dblSlotWidth / 2
                dblNegHalfWidth = -dblSlotWidth / 2
                ' Gives the distance from the axis where a line offset by half the slot width
                ' meets a circle of the given diameter: sqrt(D² - W²)/2. For D = 3.0 and W = 0.5
                ' it is sqrt(8.75)/2 ≈ 1.479. If the width exceeds the diameter, Sqrt returns NaN.
                dblSlotRadius(1) = Sqrt(dblHubBoreDia ^ 2 - dblSlotWidth ^ 2) / 2
                dblSlotRadius(2) = Sqrt(dblBushingID ^ 2 - dblSlotWidth ^ 2) / 2
                dblSlotRadius(3) = Sqrt(dblSmallEndDia ^ 2 - dblSlotWidth ^ 2) / 2
                dblSlotRadius(4) = Sqrt(dblBoreDia ^ 2 - dblSlotWidth ^ 2) / 2
                ' The last two stations sit at the slot's full depth, which closes the slot
                ' profile beyond the bore.
                dblSlotRadius(5) = dblSlotDepth
                dblSlotRadius(6) = dblSlotDepth
                ' Z stations step through hub bore, bushing ID, small end, bore, then the slot
                ' floor at both ends. The first side runs from the mounting distance toward the
                ' face and the second side reverses that order.
                If dblDir = 1 Then
                    dblSlotZ(1) = .dblMountingDistance
                    dblSlotZ(2) = .dblMountingDistance - dblFilletDia
                    dblSlotZ(3) = .dblApexToFace + dblFilletDia
                    dblSlotZ(4) = .dblApexToFace
                    dblSlotZ(5) = .dblApexToFace
                    dblSlotZ(6) = .dblMountingDistance
                Else
                    dblSlotZ(1) = .dblApexToFace
                    dblSlotZ(2) = .dblApexToFace + dblFilletDia
                    dblSlotZ(3) = .dblMountingDistance - dblFilletDia
                    dblSlotZ(4) = .dblMountingDistance
                    dblSlotZ(5) = .dblMountingDistance
                    dblSlotZ(6) = .dblApexToFace
                End If
                ' Converts the tap start angle in degrees to radians measured from the other axis.
                ' For example, a tap start of 30 gives 60°, or about 1.047 rad.
                dblStartAngle = (90 - .Bushing.sngTapStartAngle(.Mounting_Split_Taper_Bushing)) * (PI / 180)

                'first side of the slot
                For dblCount = 1 To 6
                    ' Rotates the point (radius, +half width) by the start angle using the
                    ' standard 2-D rotation, so the slot lines up with the tap start angle.
                    dblSlotX(dblCount) = dblSlotRadius(dblCount) * Cos(dblStartAngle) - dblHalfWidth * Sin(dblStartAngle)
                    dblSlotY(dblCount) = dblSlotRadius(dblCount) * Sin(dblStartAngle) + dblHalfWidth * Cos(dblStartAngle)
                Next
                ' Joins points 1-6 in order and then closes 6 back to 1, forming a closed outline.
                For dblCount = 1 To 5
                    DrawLine3dRev2(g, penSL, dblSlotX(dblCount), dblSlotY(dblCount), dblSlotZ(dblCount), dblSlotX(dblCount + 1), dblSlotY(dblCount + 1), dblSlotZ(dblCount + 1), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale1, 1)
                Next
                DrawLine3dRev2(g, penSL, dblSlotX(6), dblSlotY(6), dblSlotZ(6), dblSlotX(1), dblSlotY(1), dblSlotZ(1), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale1, 1)

                'second side of the slot
                For dblCount = 1 To 6
                    ' Same rotation with the negative half width, which gives the opposite wall.
                    ' These points are stored at indexes 7-12.
                    dblSlotX(dblCount + 6) = dblSlotRadius(dblCount) * Cos(dblStartAngle) - dblNegHalfWidth * Sin(dblStartAngle)
                    dblSlotY(dblCount + 6) = dblSlotRadius(dblCount) * Sin(dblStartAngle) + dblNegHalfWidth * Cos(dblStartAngle)
                Next
                ' The second wall reuses the Z stations of the first, offset by six in the X/Y
                ' arrays.
                For dblCount = 1 To 5
                    DrawLine3dRev2(g, penSL, dblSlotX(dblCount + 6), dblSlotY(dblCount + 6), dblSlotZ(dblCount), dblSlotX(dblCount + 7), dblSlotY(dblCount + 7), dblSlotZ(dblCount + 1), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale1, 1)
                Next
                DrawLine3dRev2(g, penSL, dblSlotX(12), dblSlotY(12), dblSlotZ(6), dblSlotX(7), dblSlotY(7), dblSlotZ(1), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale1, 1)

                'slot bottom lines
                DrawLine3dRev2(g, penSL, dblSlotX(5), dblSlotY(5), dblSlotZ(1), dblSlotX(11), dblSlotY(11), dblSlotZ(1), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale1, 1)
                ' Together with the line above, this joins points 5/11 and 6/12 across the slot
                ' width at the slot depth.
                DrawLine3dRev2(g, penSL, dblSlotX(6), dblSlotY(6), dblSlotZ(5), dblSlotX(12), dblSlotY(12), dblSlotZ(5), 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, myAP.sngMateCompensateAngle, sngScale1, 1)

                'hub arcs between the slot sides
                For dblCount = 1 To 4
                    ' Joins the matching points of the two walls at each of the four diameter
                    ' stations, each at its own Z.
                    DrawArc3dByCSERev2(g, penSL, "Z", dblSlotX(dblCount), dblSlotY(dblCount), dblSlotX(dblCount + 6), dblSlotY(dblCount + 6), sngShaftAngle, 0, 0, 0, dblX, dblY, dblSlotZ(dblCount), myAP.sngMateCompensateAngle, sngEW, sngNS, 60, sngScale1, 1)
                Next
            Else
                'draw hub circles
                DrawCircle3dRev2(g, penSL, dblHubBoreDia, dblX, dblY, dblZ, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, sngScale1, 0.25, arrPnts)
                ' With no keyway, four hub circles are drawn, stepping one fillet in from each end
                ' of the hub length.
                DrawCircle3dRev2(g, penSL, dblBushingID, dblX, dblY, dblZ - dblFilletDia, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, sngScale1, 0.25, arrPnts)
                DrawCircle3dRev2(g, penSL, dblBoreDia, dblX, dblY, dblZ - dblDistance, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, sngScale1, 0.25, arrPnts)
                DrawCircle3dRev2(g, penSL, dblSmallEndDia, dblX, dblY, dblZ - dblDistance + dblFilletDia, 0, sngShaftAngle, myAP.dblX, myAP.dblY, myAP.dblZ, sngMateAngleDeg * PI / 180, sngEW, sngNS, 60, sngScale1, 0.25, arrPnts)
            End If

            'draw hub bore cylinders
            If dblDir = 1 Then
                ' On the first side the hub bore steps to the bushing ID one fillet before the
                ' back face. The bore then tapers from the front face, through the small end, to
                ' the bushing ID.
                DrawCylinderEdgesRev2(g, penSL, "X", dblHubBoreDia, dblX, dblY, .dblApextoBack - dblFilletDia, dblBushingID, dblX, dblY, .dblApextoBack - dblFilletDia, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
                DrawCylinderEdgesRev2(g, penSL, "X", dblBoreDia, dblX, dblY, .dblApexToFace, dblSmallEndDia, dblX, dblY, .dblApexToFace + dblFilletDia, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
                DrawCylinderEdgesRev2(g, penSL, "X", dblSmallEndDia, dblX, dblY, .dblApexToFace + dblFilletDia, dblBushingID, dblX, dblY, .dblApextoBack - dblFilletDia, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
            Else
                ' On the second side the same three edge sets run from the face toward the
                ' mounting distance, swapping the roles of the two ends.
                DrawCylinderEdgesRev2(g, penSL, "X", dblHubBoreDia, dblX, dblY, .dblApexToFace, dblBushingID, dblX, dblY, .dblApexToFace + dblFilletDia, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
                DrawCylinderEdgesRev2(g, penSL, "X", dblBoreDia, dblX, dblY, .dblMountingDistance, dblSmallEndDia, dblX, dblY, .dblMountingDistance - dblFilletDia, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
                DrawCylinderEdgesRev2(g, penSL, "X", dblSmallEndDia, dblX, dblY, .dblMountingDistance - dblFilletDia, dblBushingID, dblX, dblY, .dblApexToFace + dblFilletDia, myAP.dblX, myAP.dblY, myAP.dblZ, sngShaftAngle, sngMateAngleDeg * PI / 180, sngEW, sngNS, Scale)
            End If

            'draw tapped holes diameters cut out of hub, from hub toward center
            sngTapDiameter = .Bushing.sngBushingTapSize(.Mounting_Split_Taper_Bushing, .Inch)
            ' Tap depth, drill size and drill depth are all looked up from the tap diameter rather
            ' than from the bushing type.
            sngTapDepth = .Bushing.sngTapDepth(sngTapDiameter)
            sngTapDrillDiameter = .Bushing.sngTapDrillSize(sngTapDiameter, .Inch)
            sngTapDrillDepth = .Bushing.sngTapDrillDepth(sngTapDiameter)
            ' The table gives a bolt-circle diameter, which is halved here to the radius used for
            ' hole positions.
            sngBoltCircle = .Bushing.sngBoltCircle(.Mounting_Split_Taper_Bushing, .Inch) / 2
            ' The OD passed to the tapped-hole helper starts at twice the mid-plane. Each side's
            ' hub projection is added only if that side has a hub diameter above zero.
            dblOD = .dblMidPlane * 2
            If .dblHubDiameterSide(1) > 0 Then dblOD = dblOD + .dblHubProjectionSide(1)
            If .dblHubDiameterSide(2) > 0 Then dblOD = dblOD + .dblHubProjectionSide(2)
            shtNumOfBoltHoles = .Bushing.intNumberOfTapHoles(.Mounting_Split_Taper_Bushing, .Inch)

            ' With zero tap holes the loop range is 0 to -1, so nothing is drawn and the division
            ' below never runs.
            For shtCount = 0 To shtNumOfBoltHoles - 1
                ' Spreads the holes evenly. For 3 holes, shtCount/3 gives steps of 0, 2.094 and
                ' 4.189 rad, because "/" is floating-point division.
                dblAngleStep = (shtCount / shtNumOfBoltHoles) * PI * 2
                ' Sin for X and Cos for Y place hole 0 on the +Y axis when the compensation angle
                ' is zero. The compensation angle is added directly to the radian step.
                dblOutX = Sin(dblAngleStep + myAP.sngMateCompensateAngle) * (sngBoltCircle)
                dblOutY = Cos(dblAngleStep + myAP.sngMateCompensateAngle) * (sngBoltCircle)



                ' Holes are tapped in the direction opposite to dblDir. On the first side they
                ' start at the mounting distance and on the second side at the apex-to-face
                ' position.
                If dblDir = 1 Then
                    'taper setscrews
                    DrawTappedHoleRev2(g, penSL, -dblDir, "Z", sngTapDiameter, sngTapDrillDiameter, sngTapDrillDepth, sngTapDepth, 2.059, dblOutX, dblOutY, .dblMountingDistance, 0, sngShaftAngle, dblX, dblY, 0, dblOD, 0, sngEW, sngNS, sngScale1)
                    'bushing top head
                    If .Mounting_Split_Taper_Bushing >= Bushing.TD Then
                        ' The screw head sits past the mounting distance by the signed projection
                        ' plus the signed flange thickness. Heads are drawn only for bushing types
                        ' at or beyond TD.
                        DrawHexScrew3dRev2(g, penSL, dblDir, sngTapDiameter, dblFlangeThickness, dblFlangeThickness + dblProjection, dblOutX, dblOutY, .dblMountingDistance + dblProjection + dblFlangeThickness, 0, sngShaftAngle, dblX, dblY, 0, 0, myAP.sngMateCompensateAngle, sngEW, sngNS, .Inch, sngScale1)
                    End If

                Else
                    'standard taper bushing
                    DrawTappedHoleRev2(g, penSL, -dblDir, "Z", sngTapDiameter, sngTapDrillDiameter, sngTapDrillDepth, sngTapDepth, 2.059, dblOutX, dblOutY, .dblApexToFace, 0, sngShaftAngle, dblX, dblY, 0, dblOD, 0, sngEW, sngNS, sngScale1)
                    'bushing top head
                    If .Mounting_Split_Taper_Bushing >= Bushing.TD Then
                        ' On the second side the head is placed from the apex-to-face position
                        ' using the same signed offsets.
                        DrawHexScrew3dRev2(g, penSL, dblDir, sngTapDiameter, dblFlangeThickness, dblFlangeThickness + dblProjection, dblOutX, dblOutY, .dblApexToFace + dblProjection + dblFlangeThickness, 0, sngShaftAngle, dblX, dblY, 0, 0, myAP.sngMateCompensateAngle, sngEW, sngNS, .Inch, sngScale1)
                    End If
                End If
            Next
        End With

        ' This must stay the last statement. An early Exit Sub above it would leave the caller's
        ' pen translucent.
        penSL.Color = clrOriginalPen

    End Sub

End Module

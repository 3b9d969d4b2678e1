' Draws hub bores, cylinders and key set-screw holes into a GDI+ Graphics by passing 3D points to
' shared projection helpers such as DrawCircle3dRev2, DrawLine3dRev2 and DrawCylinderEdgesRev2,
' with the view set by the east-west and north-south angles and a scale. A cylinder is drawn as
' ring faces plus outer edges. A bore is drawn either as a chamfered plain hole or as a hole with
' a keyseat outline running between two axial positions. The set-screw routine reads its sizes
' from a late-bound gear-set object and hands one tapped hole to DrawTappedHoleRev2.
Imports GTSpurGear
Partial Module DrawRoutines


	Public Sub DrawCyclinder3dRev2(ByVal g As Graphics, ByVal OD As Double, ByVal ID As Double, ByVal Z1 As Double, ByVal Z2 As Double, ByVal XC As Double, ByVal YC As Double, ByVal ZC As Double, ByVal myFacePen As System.Drawing.Pen, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
		Dim sngSinWY As Single
		Dim sngCosWY As Single
		Dim sngSinWX As Single
		Dim sngCosWX As Single
		sngSinWY = -System.Math.Sin(sngNS * (System.Math.PI / 180))
		sngCosWY = System.Math.Cos(sngNS * (System.Math.PI / 180))
		sngSinWX = System.Math.Sin(sngEW * (System.Math.PI / 180))
		sngCosWX = System.Math.Cos(sngEW * (System.Math.PI / 180))

		' When both view angles are 0 or 180, one ring-face call spans Z1 to Z2. Any other view
		' draws two separate faces, passing each depth twice.
		If (sngEW = 0 Or sngEW = 180) And (sngNS = 0 Or sngNS = 180) Then
			DrawRingFace3dRev2(g, myFacePen, OD, ID, 0, 0, Z1, Z2, True, 0, 0, XC, YC, ZC, sngEW, sngNS, 60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode)
		Else
			DrawRingFace3dRev2(g, myFacePen, OD, ID, 0, 0, Z1, Z1, True, 0, 0, XC, YC, ZC, sngEW, sngNS, 60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode)
			DrawRingFace3dRev2(g, myFacePen, OD, ID, 0, 0, Z2, Z2, True, 0, 0, XC, YC, ZC, sngEW, sngNS, 60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode)
		End If

		' The edges take negated depths (-Z1, -Z2), while the ring faces above take Z1 and Z2 as
		' given.
		DrawCylinderEdges(g, myFacePen, Axis, OD, -Z1, OD, -Z2, XC, YC, ZC, 0, sngEW, sngNS, Scale)

	End Sub

	Public Sub DrawBoreRev2(ByVal g As System.Drawing.Graphics, ByVal myPen As Pen, ByVal Axis As Char, ByVal Bore As Double, ByVal Chamfer As Double, ByVal Width1 As Single, ByVal Width2 As Single, ByVal mKeyWay As HubBore.BoreKeyway, ByVal dblKeyWidth As Double, ByVal dblKeyHeight As Double, ByVal sngMateCompAngleRad As Single, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal sngZX As Single, ByVal sngZY As Single, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngShaftAngle As Single, ByVal sngMateAngleDeg As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
		'IN THIS ROUTINE THE CORRECT CENTER LINE LOCATION FOR THE MATE IS ALREADY CALCULATED FOR X,Y and Z
		If Bore < 0.001 Then Exit Sub
		' Every keyway rotation below uses this flipped sign of the compensation angle.
		sngMateCompAngleRad = -sngMateCompAngleRad
		' Both pens use the caller's colour at alpha 120 and a width of 1/DpiX. The dashed pen is
		' used only for the bore wall in the plain-bore case.
		Dim penKeySlot As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(120, myPen.Color), 1 / g.DpiX)
		Dim v As Single() = New Single() {4, 2, 4, 2}
		penKeySlot.DashPattern = v
		Dim pen As Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(120, myPen.Color), 1 / g.DpiX)
		Dim X0 As Double
		Dim Y0 As Double
		Dim X1 As Double
		Dim Y1 As Double
		Dim X2 As Double
		Dim Y2 As Double
		Dim X3 As Double
		Dim Y3 As Double

		Dim X4 As Double
		Dim Y4 As Double
		Dim X5 As Double
		Dim Y5 As Double
		'Coaxial Lines
		Dim AltCenterPoint0 As System.Drawing.PointF()

		' Plain bore: the chamfer diameter Bore + 2*Chamfer is drawn on both end faces and the
		' bore diameter is inset by Chamfer from each face. Then come chamfer edges at both ends
		' with a dashed bore wall between them. The insets point inward only when Width1 is less
		' than Width2.
		If mKeyWay = HubBore.BoreKeyway.Bore_only Then
			DrawCircle3dRev2(g, pen, Bore + Chamfer * 2, X, Y, Z + Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * (System.Math.PI / 180), sngEW, sngNS, 60, Scale, 0.25, AltCenterPoint0)
			DrawCircle3dRev2(g, pen, Bore + Chamfer * 2, X, Y, Z + Width2, sngZX, sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * (System.Math.PI / 180), sngEW, sngNS, 60, Scale, 0.25, AltCenterPoint0)
			DrawCircle3dRev2(g, pen, Bore, X, Y, Z + Width2 - Chamfer, sngZX, sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * (System.Math.PI / 180), sngEW, sngNS, 60, Scale, 0.25, AltCenterPoint0)
			DrawCircle3dRev2(g, pen, Bore, X, Y, Z + Width1 + Chamfer, sngZX, sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * (System.Math.PI / 180), sngEW, sngNS, 60, Scale, 0.25, AltCenterPoint0)
			DrawCylinderEdgesRev2(g, pen, Axis, Bore + Chamfer * 2, X, Y, Z + Width1, Bore, X, Y, Z + Width1 + Chamfer, Xc, Yc, Zc, sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, Scale)
			DrawCylinderEdgesRev2(g, penKeySlot, Axis, Bore, X, Y, Z + Width1 + Chamfer, Bore, X, Y, Z + Width2 - Chamfer, Xc, Yc, Zc, sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, Scale)
			DrawCylinderEdgesRev2(g, pen, Axis, Bore, X, Y, Z + Width2 - Chamfer, Bore + Chamfer * 2, X, Y, Z + Width2, Xc, Yc, Zc, sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, Scale)
		Else '***** Bore has keyway
			'Points on keyway corners
			X0 = (Math.Sqrt(Bore ^ 2 - dblKeyWidth ^ 2)) / 2 '1/2 Keyseat distance past axis on y axis
			' X0 is the distance from the axis to the chord where the key walls meet the bore, and
			' Y0 is half the key width. For example, Bore 1 and width 0.25 give X0 = sqrt(1 -
			' 0.0625)/2 = 0.4841 and Y0 = 0.125. A key wider than the bore makes X0 NaN.
			Y0 = dblKeyWidth / 2 '1/2 Keywidth on X axis
			' Points 1 and 2 are (X0, -Y0) and (X0, +Y0) rotated by the compensation angle, which
			' puts them on the two wall corners at the bore.
			X1 = X0 * Math.Cos(sngMateCompAngleRad) + Y0 * Math.Sin(sngMateCompAngleRad)
			Y1 = (X0 * Math.Sin(sngMateCompAngleRad) - Y0 * Math.Cos(sngMateCompAngleRad)) + Y
			X2 = (X0 * Math.Cos(sngMateCompAngleRad) + -Y0 * Math.Sin(sngMateCompAngleRad))
			Y2 = (X0 * Math.Sin(sngMateCompAngleRad) - -Y0 * Math.Cos(sngMateCompAngleRad)) + Y

			' X0,Y0 are reused as the depth vector along the rotated radial direction. With Bore
			' 1, width 0.25 and height 0.25, the arc height Bore/2 - sqrt((Bore/2)^2 - (w/2)^2) is
			' 0.0159. British/metric depth is then 0.125 + 0.0159, DIN 6885 depth is 0.25 +
			' 0.0159, and other types use half the height alone.
			Select Case mKeyWay
				Case HubBore.BoreKeyway.British_Metric_Keyway 'English Standard Keyseat
					Dim dblKeyStart As Double = dblKeyHeight / 2 + Bore / 2 - Math.Sqrt((Bore / 2) ^ 2 - (dblKeyWidth / 2) ^ 2)
					X0 = dblKeyStart * Math.Cos(sngMateCompAngleRad)
					Y0 = dblKeyStart * Math.Sin(sngMateCompAngleRad)

				Case HubBore.BoreKeyway.DIN_6885_Keyway 'Metric Standard Keyseat
					Dim dblKeyStart As Double = dblKeyHeight + Bore / 2 - Math.Sqrt((Bore / 2) ^ 2 - (dblKeyWidth / 2) ^ 2)
					X0 = dblKeyStart * Math.Cos(sngMateCompAngleRad)
					Y0 = dblKeyStart * Math.Sin(sngMateCompAngleRad)
				Case Else
					'Request for Radius at end of key on ID
					X0 = dblKeyHeight / 2 * Math.Cos(sngMateCompAngleRad)
					Y0 = dblKeyHeight / 2 * Math.Sin(sngMateCompAngleRad)
			End Select

			'Points at depth

			X3 = X1 + X0
			' Points 3 and 4 are the keyseat bottom corners, found by pushing each wall corner out
			' by the depth vector.
			Y3 = Y1 + Y0
			X4 = X2 + X0
			Y4 = Y2 + Y0

			'Points on radius
			X0 = dblKeyWidth / 2 * Math.Sin(sngMateCompAngleRad)
			Y0 = dblKeyWidth / 2 * Math.Cos(sngMateCompAngleRad)
			X5 = X3 - X0
			Y5 = Y3 + Y0

			If Axis = "X" Then
			End If
			DrawCircle3dRev2(g, pen, Bore, X, Y, Z + Width2, sngZX, sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * (System.Math.PI / 180), sngEW, sngNS, 60, Scale, 0.25, AltCenterPoint0)
			DrawCircle3dRev2(g, pen, Bore, X, Y, Z + Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngMateAngleDeg * (System.Math.PI / 180), sngEW, sngNS, 60, Scale, 0.25, AltCenterPoint0)
			' A negative Width2 makes the bore edge start from the Width2 end.
			If Width2 < 0 Then
				DrawCylinderEdgesRev2(g, pen, Axis, Bore, X, Y, Z + Width2, Bore, X, Y, Z + Width1, Xc, Yc, Zc, sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, Scale)
			Else
				DrawCylinderEdgesRev2(g, pen, Axis, Bore, X, Y, Z + Width1, Bore, X, Y, Z + Width2, Xc, Yc, Zc, sngShaftAngle, sngMateAngleDeg, sngEW, sngNS, Scale)
			End If
			'Draw keyseat (WIDTH 2)
			DrawLine3dRev2(g, pen, X1, Y1, Width2, X3, Y3, Width2, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			' Each end outline runs 1, 3, 4, 2, covering both walls and the bottom, and leaves the
			' bore arc open. Width1 and Width2 are passed as depth without adding Z.
			DrawLine3dRev2(g, pen, X3, Y3, Width2, X4, Y4, Width2, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			DrawLine3dRev2(g, pen, X4, Y4, Width2, X2, Y2, Width2, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)

			'Draw keyseat (WIDTH 1)
			DrawLine3dRev2(g, pen, X1, Y1, Width1, X3, Y3, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			DrawLine3dRev2(g, pen, X3, Y3, Width1, X4, Y4, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			DrawLine3dRev2(g, pen, X4, Y4, Width1, X2, Y2, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)

			'Draw front connecting lines
			DrawLine3dRev2(g, pen, X1, Y1, Width2, X1, Y1, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			' These axial lines join matching corners of the two end outlines.
			DrawLine3dRev2(g, pen, X3, Y3, Width2, X3, Y3, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			DrawLine3dRev2(g, pen, X4, Y4, Width2, X4, Y4, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
			DrawLine3dRev2(g, pen, X2, Y2, Width2, X2, Y2, Width1, sngZX, sngShaftAngle, Xc, Yc, Zc, sngEW, sngNS, 0, Scale, 1)
		End If    'Bore_only
		penKeySlot.Dispose()
		pen.Dispose()
	End Sub

	''' <summary>
	''' Because s is late bound, members such as Inch, dblBore, Keyway and Bushing are resolved at
	''' run time, and a missing one throws.
	''' </summary>
	Public Sub DrawKeySetScrew(ByVal g As System.Drawing.Graphics, ByVal s As Object, ByVal myAP As AssyPosition, ByVal intSide As Short, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single, ByVal penSL As Pen)
		Dim penKeySlot As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(120, penSL.Color), 1 / g.DpiX)
		Dim v As Single() = New Single() {4, 2, 4, 2}
		penKeySlot.DashPattern = v

		Dim pen As Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(120, penSL.Color), 1 / g.DpiX)

		Dim sngKeySeat As Single = s.Inch
		' The screw size comes from the key width for the current bore and keyway. The tap drill
		' size comes from the bushing for that screw.
		Dim dblDrillDiameter As Double = s.dblKeySetScrewSize(s.Keyway, s.dblKeyWidth(s.Keyway, s.dblBore(s), s.Inch), sngKeySeat)  'get key width
		Dim dblTapSize As Double
		Dim dblOD As Double
		dblTapSize = s.Bushing.sngTapDrillSize(dblDrillDiameter, sngKeySeat)
		Dim dblOffset As Single
		' dblOffset is the hub wall thickness and dblOD the hub radius; for example, hub 3 with
		' bore 1 gives 1 and 1.5.
		dblOffset = (s.dblHubDiameterSide(intSide) - s.dblBore(s)) / 2
		dblOD = s.dblHubDiameterSide(intSide) / 2 'Hub OD
		Dim CenterX As Double = 0
		' The screw sits halfway along the hub projection beyond the mid-plane, and side 2 mirrors
		' it to negative Y.
		Dim CenterY As Double = s.dblHubProjectionSide(intSide) / 2 + s.dblMidPlane
		If intSide = 2 Then CenterY = -CenterY


		' A worm gear set passes the position as (Z, Y + centre distance, X) at angle 0. Other
		' sets pass (X, Y, Z) at -90.
		If TypeOf s Is WormGearSet Then
			DrawTappedHoleRev2(g, pen, -1, "Z", dblDrillDiameter, dblTapSize, dblOffset, dblOffset, 2.059, dblOD, CenterX, CenterY, 0, 0, myAP.dblZ, myAP.dblY + s.dblCenterDistance, myAP.dblX, dblOffset, myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / s.Inch)

		Else
			DrawTappedHoleRev2(g, pen, -1, "Z", dblDrillDiameter, dblTapSize, dblOffset, dblOffset, 2.059, dblOD, CenterX, CenterY, 0, -90, myAP.dblX, myAP.dblY, myAP.dblZ, dblOffset, myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / s.Inch)
		End If

		penKeySlot.Dispose()
		pen.Dispose()
	End Sub

End Module

' Draws 3D wire-frame shapes onto a GDI+ Graphics surface. Each shape is rotated into the current
' view, given by east-west and north-south angles in degrees, and then multiplied by Scale. The
' cube routines trace the twelve edges of a box whose two rectangular faces sit at depths Width1
' and Width2, and can also fill one face with a see-through brush in the pen's colour. The
' cylinder-edge routines project two circle centres, take the angle CalculateLineAngle gives for
' the line between them plus 90 degrees, and draw one line on each side offset by each circle's
' radius. The spur routine lays a shared tooth profile around an internal gear and joins
' neighbouring teeth with arcs.
Imports System.Drawing.Drawing2D
Imports System.Math
Partial Module DrawRoutines
	''' <summary>
	''' Every DrawLine3d call passes the same centre, view angles and Scale, so all edges share one
	''' transform and the two rectangles differ only in depth, Width1 versus Width2.
	''' </summary>
	Public Sub DrawCube3d(ByVal g As Graphics, ByVal myPen As Pen, ByVal Transperent As Integer, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal gXc As Double, ByVal gYc As Double, ByVal gZc As Double, ByVal Width1 As Single, ByVal Width2 As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
		'Review Work for this routine has been started. Compare to rev2 to finish.

		'front face
		DrawLine3d(g, myPen, X1, Y1, Width1, X2, Y1, Width1, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X2, Y1, Width1, X2, Y2, Width1, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X2, Y2, Width1, X1, Y2, Width1, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X1, Y2, Width1, X1, Y1, Width1, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)

		' These are the same four corners at depth Width2.
		DrawLine3d(g, myPen, X1, Y1, Width2, X2, Y1, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X2, Y1, Width2, X2, Y2, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X2, Y2, Width2, X1, Y2, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X1, Y2, Width2, X1, Y1, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)

		'edges
		DrawLine3d(g, myPen, X1, Y1, Width1, X1, Y1, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X2, Y2, Width1, X2, Y2, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X1, Y2, Width1, X1, Y2, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3d(g, myPen, X2, Y1, Width1, X2, Y1, Width2, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, Scale, -1)

		'last update of code ================================================================================
		If Transperent > 0 And Not Default1.blnMouseDownSmoothing Then
			' Bounds of 0 to 4 give five points: four corners plus the first corner again to close
			' the polygon.
			Dim mpcp(4) As PointF
			Dim sngNorm As Single = 0
			' A positive result picks the Width2 wall for filling and also scales the alpha below.
			sngNorm = ThisSideOfZero(False, sngEW, sngNS)

			Dim X3 As Double, Y3 As Double, Z3 As Double
			If sngNorm > 0 Then
				'back wall
				RotatePoint3dWithOrigin(X1, Y1, Width2, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X1, Y2, Width2, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X2, Y2, Width2, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X2, Y1, Width2, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				' The first corner is repeated so the polygon closes.
				RotatePoint3dWithOrigin(X1, Y1, Width2, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
			End If

			' When the first test gives zero, the Width1 face is used instead, and the alpha
			' factor comes from the second ThisSideOfZero call.
			If sngNorm = 0 Then
				'only two faces can be visible
				sngNorm = ThisSideOfZero(True, sngEW, sngNS)
				RotatePoint3dWithOrigin(X1, Y1, Width1, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X1, Y2, Width1, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X2, Y2, Width1, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X2, Y1, Width1, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
				RotatePoint3dWithOrigin(X1, Y1, Width1, X3, Y3, Z3, Xc, Yc, Zc, 0, sngEW, sngNS, Rotation, 1, -1)
				AddPoint(mpcp, X3, Y3, Scale)
			End If

			' The alpha is Transperent times sngNorm, rounded by CInt. For example, 128 × 0.5
			' gives 64. Color.FromArgb throws if the result falls outside 0 to 255.
			Dim myBrushT As New SolidBrush(Color.FromArgb(CInt(Transperent * sngNorm), myPen.Color))
			' The polygon becomes a path and then a region for FillRegion. The brush, region and
			' path are each disposed right after use.
			Dim gpT As New GraphicsPath
			gpT.AddPolygon(mpcp)
			Dim rT As New Region(gpT)
			g.FillRegion(myBrushT, rT)
			myBrushT.Dispose()
			rT.Dispose()
			gpT.Dispose()
		End If
	End Sub

	''' <summary>
	''' This draws the same twelve edges through DrawLine3dRev2, which takes two zeros ahead of the
	''' centre. Its fill depends only on Transperent, with no mouse-smoothing check.
	''' </summary>
	Public Sub DrawCube3dRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal Transperent As Integer, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double, ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal Width1 As Single, ByVal Width2 As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
		'front face
		DrawLine3dRev2(g, myPen, X1, Y1, Width1, X2, Y1, Width1, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X2, Y1, Width1, X2, Y2, Width1, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X2, Y2, Width1, X1, Y2, Width1, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X1, Y2, Width1, X1, Y1, Width1, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)

		DrawLine3dRev2(g, myPen, X1, Y1, Width2, X2, Y1, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X2, Y1, Width2, X2, Y2, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X2, Y2, Width2, X1, Y2, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X1, Y2, Width2, X1, Y1, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)

		'edges
		DrawLine3dRev2(g, myPen, X1, Y1, Width1, X1, Y1, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X2, Y2, Width1, X2, Y2, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X1, Y2, Width1, X1, Y2, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)
		DrawLine3dRev2(g, myPen, X2, Y1, Width1, X2, Y1, Width2, 0, 0, Xc, Yc, Zc, sngEW, sngNS, Rotation, Scale, -1)

		'last update of code ================================================================================
		If Transperent > 0 Then
			Dim mpcp(4) As PointF
			Dim sngNorm As Single = 0
			sngNorm = ThisSideOfZero(False, sngEW, sngNS)
			Dim dblArray(2) As Double
			If sngNorm > 0 Then
				'back wall
				dblArray = RotatePoint3dRev2(X1, Y1, Width2, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X1, Y2, Width2, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X2, Y2, Width2, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X2, Y1, Width2, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X1, Y1, Width2, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
			End If

			' As in DrawCube3d, a zero test result falls back to the Width1 face and recomputes
			' the alpha factor.
			If sngNorm = 0 Then
				'only two faces can be visible
				sngNorm = ThisSideOfZero(True, sngEW, sngNS)
				dblArray = RotatePoint3dRev2(X1, Y1, Width1, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X1, Y2, Width1, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X2, Y2, Width1, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X2, Y1, Width1, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
				dblArray = RotatePoint3dRev2(X1, Y1, Width1, 0, 0, Xc, Yc, Zc, -Rotation, sngEW, sngNS)
				AddPoint(mpcp, dblArray(0), dblArray(1), Scale)
			End If

			Dim myBrushT As New SolidBrush(Color.FromArgb(CInt(Transperent * sngNorm), myPen.Color))
			Dim gpT As New GraphicsPath
			gpT.AddPolygon(mpcp)
			Dim rT As New Region(gpT)
			g.FillRegion(myBrushT, rT)
			myBrushT.Dispose()
			rT.Dispose()
			gpT.Dispose()
		End If
	End Sub


	Public Sub DrawEdgesBetween2Circles(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char,
	 ByVal Dia1 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double,
	 ByVal Dia2 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double,
	 ByVal sngMateAngle As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

		' The two Z values become a centre and a symmetric offset. For example, Z1 = 10 and Z2 = 4
		' give an offset of 3 and a centre of 7, so the circles sit at depths +3 and -3 around 7.
		' Only X1 and Y1 are passed on as the centre.
		Dim sngOffset As Single = CSng((Z1 - Z2) / 2)
		Dim sngZcenter As Single = CSng((Z1 + Z2) / 2)
		Dim blnOnePiece As Boolean = False 'Turn this on to try and draw a cylinder as one piece rather than with halves
		DrawCylinderEdges(g, myPen, Axis, Dia1, sngOffset, Dia2, -sngOffset, X1, Y1, sngZcenter, sngMateAngle, sngEW, sngNS, Scale)
	End Sub

	''' <summary>
	''' Only Axis "Z" is handled; any other axis returns without drawing. Width1 and Width2 are the
	''' depths of the two end circles relative to the shared centre (Xc, Yc, Zc).
	''' </summary>
	Public Sub DrawCylinderEdges(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char,
	ByVal Dia1 As Double, ByVal Width1 As Single, ByVal Dia2 As Double, ByVal Width2 As Single,
	ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateAngle As Single,
	ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
		'Goal is to create a line perpendicular to the curve at the point
		'Review Work for this routine has NOT been started. 

		Dim R1 As Double = Dia1 / 2
		Dim R2 As Double = Dia2 / 2

		' RadNS holds minus the sine of the NS angle, so the tilt formulas below add where a plain
		' sine would subtract.
		Dim RadNS As Single = (-1) * Sin(sngNS * (System.Math.PI / 180))
		Dim CosEW As Single = Cos(sngEW * (System.Math.PI / 180))
		Dim SinEW As Single = Sin(sngEW * (System.Math.PI / 180))
		Dim CosNS As Single = Cos(sngNS * (System.Math.PI / 180))

		' The mate angle is in degrees, like the view angles.
		Dim sinMate As Single = Sin(sngMateAngle * (System.Math.PI / 180))
		Dim cosMate As Single = Cos(sngMateAngle * (System.Math.PI / 180))

		Dim dblAngle As Double

		Dim sngZ1A As Single
		Dim sngY1A As Single
		Dim sngY1B As Single

		Dim sngZ1C As Single
		Dim sngY1C As Single
		Dim sngY1D As Single
		Dim sngY1E As Single

		Dim sngX1A As Single
		Dim sngX1B As Single
		Dim sngX1C As Single

		Dim sngY2A As Single
		Dim sngZ2A As Single
		Dim sngY2C As Single

		If Axis = "Z" Then  'default
			'point 1
			'rotate by mate angle
			sngY1A = Yc * cosMate + Zc * sinMate
			sngZ1A = Yc * sinMate - Zc * cosMate
			sngY1B = sngY1A

			'take point 1 and project diameter down to point 2
			sngY2A = Yc * cosMate + Zc * sinMate
			sngZ2A = Yc * sinMate - Zc * cosMate

			'now we have two points to draft our line between.
			'Rotate to current view

			'rotate by CosEW
			sngY2A = sngY2A
			'rotate first point by SinEW
			sngX1A = Xc * CosEW - sngZ1A * SinEW
			sngY1C = Xc * SinEW + sngZ1A * CosEW
			sngY1D = sngY1A * CosNS - RadNS * sngY1C
			sngY1E = sngY1A * CosNS + CosNS * sngY1C

			' These are the axial offsets of the two end circles, rotated by the mate angle. Their
			' X component is zero, so only their Z feeds the EW turn.
			sngY1A = -Width1 * sinMate
			sngZ1A = -Width1 * cosMate
			sngY2A = -Width2 * sinMate
			sngZ2A = -Width2 * cosMate

			sngX1B = sngZ1A * -SinEW
			sngY1C = sngZ1A * CosEW
			sngX1C = sngZ2A * -SinEW
			sngY2C = sngZ2A * CosEW

			' The NS tilt gives the projected y of each offset. sngY1B holds it for the first end
			' and sngZ1C is reused for the second end.
			sngY1B = sngY1C * RadNS + sngY1A * CosNS
			sngZ1C = sngY2C * RadNS + sngY2A * CosNS

			' Adding 90 degrees makes the angle perpendicular to the projected axis; the next line
			' converts it to radians.
			dblAngle = 90 + CalculateLineAngle(sngX1B, sngY1B, sngX1C, sngZ1C)
			dblAngle *= System.Math.PI / 180

		Else
			'no other views supported just yet.
			Exit Sub
		End If

		' Each endpoint is the centre, minus the offset's x, plus the radius along the
		' perpendicular. The sine term is subtracted in y.
		sngX1B = -sngX1B + Cos(dblAngle) * R1 + sngX1A
		sngY1B = sngY1B - Sin(dblAngle) * R1 + sngY1D
		sngX1C = -sngX1C + Cos(dblAngle) * R2 + sngX1A
		sngZ1C = sngZ1C - Sin(dblAngle) * R2 + sngY1D
		g.DrawLine(myPen, sngX1B * Scale, sngY1B * Scale, sngX1C * Scale, sngZ1C * Scale)

		'do again for other side
		sngX1B = sngZ1A * -SinEW
		sngY1C = sngZ1A * CosEW
		sngX1C = sngZ2A * -SinEW
		sngY2C = sngZ2A * CosEW

		sngY1B = sngY1C * RadNS + sngY1A * CosNS
		sngZ1C = sngY2C * RadNS + sngY2A * CosNS

		' Adding PI turns the perpendicular to the opposite side. For example, 90° becomes 270°,
		' so the sine flips sign and the second line mirrors the first across the axis.
		dblAngle += PI
		sngX1B = -sngX1B + Cos(dblAngle) * R1 + sngX1A
		sngY1B = sngY1B - Sin(dblAngle) * R1 + sngY1D
		sngX1C = -sngX1C + Cos(dblAngle) * R2 + sngX1A
		sngZ1C = sngZ1C - Sin(dblAngle) * R2 + sngY1D
		g.DrawLine(myPen, sngX1B * Scale, sngY1B * Scale, sngX1C * Scale, sngZ1C * Scale)
	End Sub
	''' <summary>
	''' Each circle centre is rotated in the XY plane by sngMateCompAngleRad, which is already in
	''' radians, and then shifted by Xc, Yc and Zc. It is then rotated about Z by the mate angle in
	''' degrees, turned by EW and tilted by NS.
	''' </summary>
	Public Sub DrawCylinderEdgesRev1(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char,
	ByVal Dia1 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double,
	ByVal Dia2 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double,
	ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngMateAngle As Single,
	ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
		'Goal is to create a line perpendicular to the curve at the point
		Dim R1 As Double = Dia1 / 2
		Dim R2 As Double = Dia2 / 2

		Dim RadNS As Single = (-1) * Sin(sngNS * (System.Math.PI / 180))
		Dim CosEW As Single = Cos(sngEW * (System.Math.PI / 180))
		Dim SinEW As Single = Sin(sngEW * (System.Math.PI / 180))
		Dim CosNS As Single = Cos(sngNS * (System.Math.PI / 180))

		Dim sinMate As Single = Sin(sngMateAngle * (System.Math.PI / 180))
		Dim cosMate As Single = Cos(sngMateAngle * (System.Math.PI / 180))

		Dim sinMateComp As Single = Sin(sngMateCompAngleRad)
		Dim cosMateComp As Single = Cos(sngMateCompAngleRad)

		Dim x1a As Single

		Dim dblAngle As Double

		x1a = CSng((X1 - X2) / 2)

		Dim sngX1A As Single
		Dim sngY1A As Single
		Dim sngZ1A As Single

		Dim sngX2A As Single
		Dim sngY2A As Single
		Dim sngZ2A As Single

		Dim sngX1B As Single
		Dim sngY1B As Single
		Dim sngZ1B As Single

		Dim sngX2B As Single
		Dim sngY2B As Single
		Dim sngZ2B As Single

		'works
		sngX1A = Y1 * sinMateComp + X1 * cosMateComp + Xc
		sngY1A = Y1 * cosMateComp - X1 * sinMateComp + Yc
		sngZ1A = Z1 + Zc

		sngX2A = Y2 * sinMateComp + X2 * cosMateComp + Xc
		sngY2A = Y2 * cosMateComp - X2 * sinMateComp + Yc
		sngZ2A = Z2 + Zc

		sngX1B = sngY1A * sinMate + sngX1A * cosMate
		sngY1B = sngY1A * cosMate - sngX1A * sinMate
		sngZ1B = sngZ1A
		sngX2B = sngY2A * sinMate + sngX2A * cosMate
		sngY2B = sngY2A * cosMate - sngX2A * sinMate
		sngZ2B = sngZ2A

		' The EW turn mixes X and Z and leaves Y unchanged.
		sngX1A = sngX1B * CosEW - sngZ1B * SinEW
		sngY1A = sngY1B
		sngZ1A = sngX1B * SinEW + sngZ1B * CosEW
		sngX2A = sngX2B * CosEW - sngZ2B * SinEW
		sngY2A = sngY2B
		sngZ2A = sngX2B * SinEW + sngZ2B * CosEW

		sngX1B = sngX1A
		' After the NS tilt only the projected X and Y are used; the Z results are not read again.
		sngY1B = sngY1A * CosNS - RadNS * sngZ1A
		sngZ1B = sngY1A * CosNS + CosNS * sngZ1A
		sngX2B = sngX2A
		sngY2B = sngY2A * CosNS - RadNS * sngZ2A
		sngZ2B = sngY2A * CosNS + CosNS * sngZ2A

		' The perpendicular is taken to the projected line between the two circle centres.
		dblAngle = 90 + CalculateLineAngle(sngX1B, sngY1B, sngX2B, sngY2B)
		dblAngle *= System.Math.PI / 180

		sngX1A = sngX1B + Cos(dblAngle) * R1
		' Subtracting Sin times -R1 adds it, so the offset is (cos, sin) × radius. For example, at
		' 90° x is unchanged and y grows by R1.
		sngY1A = sngY1B - Sin(dblAngle) * -R1
		sngX2A = sngX2B + Cos(dblAngle) * R2
		sngY2A = sngY2B - Sin(dblAngle) * -R2
		g.DrawLine(myPen, sngX1A * Scale, sngY1A * Scale, sngX2A * Scale, sngY2A * Scale)

		'do again for other side
		dblAngle += PI
		sngX1A = sngX1B + Cos(dblAngle) * R1
		sngY1A = sngY1B - Sin(dblAngle) * -R1
		sngX2A = sngX2B + Cos(dblAngle) * R2
		sngY2A = sngY2B - Sin(dblAngle) * -R2
		g.DrawLine(myPen, sngX1A * Scale, sngY1A * Scale, sngX2A * Scale, sngY2A * Scale)
	End Sub
	''' <summary>
	''' The order here is shaft rotation in the XZ plane, then mate rotation in the XY plane, then
	''' translation by Xc, Yc and Zc, then the EW and NS view. Both angles are in degrees.
	''' </summary>
	Public Sub DrawCylinderEdgesRev3(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char,
	ByVal Dia1 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double,
	ByVal Dia2 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double,
	ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngShaftAngle As Single, ByVal sngMateAngle As Single,
	ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
		'Goal is to create a line perpendicular to the curve at the point
		Dim R1 As Double = Dia1 / 2
		Dim R2 As Double = Dia2 / 2

		Dim RadNS As Single = (-1) * Sin(sngNS * (System.Math.PI / 180))
		Dim CosEW As Single = Cos(sngEW * (System.Math.PI / 180))
		Dim SinEW As Single = Sin(sngEW * (System.Math.PI / 180))
		Dim CosNS As Single = Cos(sngNS * (System.Math.PI / 180))

		Dim sinMate As Single = Sin(sngShaftAngle * (System.Math.PI / 180))
		Dim cosMate As Single = Cos(sngShaftAngle * (System.Math.PI / 180))

		Dim sinMateComp As Single = Sin(sngMateAngle * (System.Math.PI / 180))
		Dim cosMateComp As Single = Cos(sngMateAngle * (System.Math.PI / 180))

		Dim dblAngle As Double

		Dim x1a As Single

		Dim sngX1A As Single
		Dim sngY1A As Single
		Dim sngZ1A As Single

		Dim sngX2A As Single
		Dim sngY2A As Single
		Dim sngZ2A As Single

		Dim sngX1B As Single
		Dim sngY1B As Single
		Dim sngZ1B As Single

		Dim sngX2B As Single
		Dim sngY2B As Single
		Dim sngZ2B As Single

		x1a = CSng((X1 - X2) / 2)

		'shaft rotation
		sngX1A = Z1 * sinMate + X1 * cosMate
		sngZ1A = -Z1 * cosMate - X1 * sinMate
		sngY1A = Y1

		sngX2A = Z2 * sinMate + X2 * cosMate
		sngZ2A = -Z2 * cosMate - X2 * sinMate
		sngY2A = Y2

		sngX1B = sngY1A * sinMateComp + sngX1A * cosMateComp
		sngY1B = sngY1A * cosMateComp - sngX1A * sinMateComp
		sngZ1B = sngZ1A
		sngX2B = sngY2A * sinMateComp + sngX2A * cosMateComp
		sngY2B = sngY2A * cosMateComp - sngX2A * sinMateComp
		sngZ2B = sngZ2A

		' Translation comes after both rotations, so the rotations turn the points about the
		' part's own origin, not about Xc, Yc, Zc.
		sngX1B = sngX1B + Xc
		sngY1B = sngY1B + Yc
		sngZ1B = sngZ1B + Zc
		sngX2B = sngX2B + Xc
		sngY2B = sngY2B + Yc
		sngZ2B = sngZ2B + Zc

		sngX1A = sngX1B * CosEW - sngZ1B * SinEW
		sngY1A = sngY1B
		sngZ1A = sngX1B * SinEW + sngZ1B * CosEW
		sngX2A = sngX2B * CosEW - sngZ2B * SinEW
		sngY2A = sngY2B
		sngZ2A = sngX2B * SinEW + sngZ2B * CosEW

		sngX1B = sngX1A
		sngY1B = sngY1A * CosNS - RadNS * sngZ1A
		sngZ1B = sngY1A * CosNS + CosNS * sngZ1A
		sngX2B = sngX2A
		sngY2B = sngY2A * CosNS - RadNS * sngZ2A
		sngZ2B = sngY2A * CosNS + CosNS * sngZ2A

		dblAngle = 90 + CalculateLineAngle(sngX1B, sngY1B, sngX2B, sngY2B)
		dblAngle *= System.Math.PI / 180

		sngX1A = sngX1B + Cos(dblAngle) * R1
		sngY1A = sngY1B - Sin(dblAngle) * -R1
		sngX2A = sngX2B + Cos(dblAngle) * R2
		sngY2A = sngY2B - Sin(dblAngle) * -R2
		g.DrawLine(myPen, sngX1A * Scale, sngY1A * Scale, sngX2A * Scale, sngY2A * Scale)

		'do again for other side
		dblAngle += PI
		sngX1A = sngX1B + Cos(dblAngle) * R1
		sngY1A = sngY1B - Sin(dblAngle) * -R1
		sngX2A = sngX2B + Cos(dblAngle) * R2
		sngY2A = sngY2B - Sin(dblAngle) * -R2
		g.DrawLine(myPen, sngX1A * Scale, sngY1A * Scale, sngX2A * Scale, sngY2A * Scale)
	End Sub

	''' <summary>
	''' The order here is mate compensation in XY (in radians), then shaft rotation in XZ (in
	''' degrees), then translation, then the view. The Z inputs are negated on entry.
	''' </summary>
	Public Sub DrawCylinderEdgesRev2(ByVal g As Graphics, ByVal myPen As Pen, ByVal Axis As Char,
	ByVal Dia1 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double,
	ByVal Dia2 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double,
	ByVal Xc As Double, ByVal Yc As Double, ByVal Zc As Double, ByVal sngShaftAngle As Single,
	ByVal sngMateCompAngleRad As Single, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
		'This does not work right. Don't try again.
		'Refer to the work on cube to help create a working formula. 

		Z1 = Z1 * -1
		Z2 = Z2 * -1
		Zc = Zc * -1
		'Goal is to create a line perpendicular to the curve at the point
		Dim R1 As Double = Dia1 / 2
		Dim R2 As Double = Dia2 / 2

		Dim RadNS As Single = (-1) * Sin(sngNS * (System.Math.PI / 180))
		Dim CosEW As Single = Cos(sngEW * (System.Math.PI / 180))
		Dim SinEW As Single = Sin(sngEW * (System.Math.PI / 180))
		Dim CosNS As Single = Cos(sngNS * (System.Math.PI / 180))

		Dim sinMate As Single = Sin(sngShaftAngle * (System.Math.PI / 180))
		Dim cosMate As Single = Cos(sngShaftAngle * (System.Math.PI / 180))

		Dim sinMateComp As Single = Sin(sngMateCompAngleRad)
		Dim cosMateComp As Single = Cos(sngMateCompAngleRad)

		Dim dblAngle As Double

		Dim x1a As Single

		Dim sngX1A As Single
		Dim sngY1A As Single
		Dim sngZ1A As Single

		Dim sngX2A As Single
		Dim sngY2A As Single
		Dim sngZ2A As Single

		Dim sngX1B As Single
		Dim sngY1B As Single
		Dim sngZ1B As Single

		Dim sngX2B As Single
		Dim sngY2B As Single
		Dim sngZ2B As Single

		x1a = CSng((X1 - X2) / 2)

		'mate rotation
		sngX1A = Y1 * sinMateComp + X1 * cosMateComp
		sngY1A = Y1 * cosMateComp - X1 * sinMateComp
		sngZ1A = Z1

		sngX2A = Y2 * sinMateComp + X2 * cosMateComp
		sngY2A = Y2 * cosMateComp - X2 * sinMateComp
		sngZ2A = Z2

		' The shaft rotation here does not negate Z, unlike the variant above.
		sngX1B = sngZ1A * sinMate + sngX1A * cosMate
		sngZ1B = sngZ1A * cosMate - sngX1A * sinMate
		sngY1B = sngY1A
		sngX2B = sngZ2A * sinMate + sngX2A * cosMate
		sngZ2B = sngZ2A * cosMate - sngX2A * sinMate
		sngY2B = sngY2A

		sngX1B = sngX1B + Xc
		sngY1B = sngY1B + Yc
		sngZ1B = sngZ1B + Zc
		sngX2B = sngX2B + Xc
		sngY2B = sngY2B + Yc
		sngZ2B = sngZ2B + Zc

		sngX1A = sngX1B * CosEW - sngZ1B * SinEW
		sngY1A = sngY1B
		sngZ1A = sngX1B * SinEW + sngZ1B * CosEW
		sngX2A = sngX2B * CosEW - sngZ2B * SinEW
		sngY2A = sngY2B
		sngZ2A = sngX2B * SinEW + sngZ2B * CosEW

		sngX1B = sngX1A
		sngY1B = sngY1A * CosNS - RadNS * sngZ1A
		sngZ1B = sngY1A * CosNS + CosNS * sngZ1A
		sngX2B = sngX2A
		sngY2B = sngY2A * CosNS - RadNS * sngZ2A
		sngZ2B = sngY2A * CosNS + CosNS * sngZ2A

		dblAngle = 90 + CalculateLineAngle(sngX1B, sngY1B, sngX2B, sngY2B)
		dblAngle *= System.Math.PI / 180

		sngX1A = sngX1B + Cos(dblAngle) * R1
		sngY1A = sngY1B - Sin(dblAngle) * -R1
		sngX2A = sngX2B + Cos(dblAngle) * R2
		sngY2A = sngY2B - Sin(dblAngle) * -R2
		g.DrawLine(myPen, sngX1A * Scale, sngY1A * Scale, sngX2A * Scale, sngY2A * Scale)

		'do again for other side
		dblAngle += PI
		sngX1A = sngX1B + Cos(dblAngle) * R1
		sngY1A = sngY1B - Sin(dblAngle) * -R1
		sngX2A = sngX2B + Cos(dblAngle) * R2
		sngY2A = sngY2B - Sin(dblAngle) * -R2
		g.DrawLine(myPen, sngX1A * Scale, sngY1A * Scale, sngX2A * Scale, sngY2A * Scale)
	End Sub

	''' <summary>
	''' For each tooth, the shared profile in m_DB is rotated, shifted to myCX and myCY, projected
	''' and drawn as a curve. Arcs then link the end of each tooth to the start of the previous one.
	''' </summary>
	Public Sub DrawSpurInternalTeeth(ByVal g As Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByRef penSL As Pen,
		ByRef curvePoints() As PointF, ByRef m_DB() As Double, ByVal myCX As Single, ByVal myCY As Single, ByVal myCZ As Single, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

		Dim i As Integer
		Dim sngAngle As Single

		Dim dblAngleOffset As Double
		' The backlash offset is divided by myAP(True) when that is positive, and otherwise by the
		' pitch diameter, and signed by intBackLashDirection. For example, a backlash of 0.01 with
		' pitch diameter 2 and direction -1 gives -0.005.
		If myAP(True) > 0 Then
			dblAngleOffset = c.dblBacklash / 1 / myAP(True) * myAP.intBackLashDirection
		Else
			dblAngleOffset = c.dblBacklash / c.dblPitchDiameter * myAP.intBackLashDirection
		End If


		Dim t1 As Double
		Dim t2 As Double
		Dim sngR3 As Single
		Dim sngR4 As Single
		Dim sngR7 As Single
		Dim sngR8 As Single
		Dim sngR11 As Single
		Dim sngR12 As Single
		Dim sngR13 As Single
		Dim sngR14 As Single
		Dim sngR15 As Single
		Dim sngR16 As Single

		For i = 0 To c.intNumberOfTeeth - 1
			' Teeth are spaced evenly at negative angles. For example, with 20 teeth, tooth 5 sits
			' at -π/2 before compensation and backlash are applied.
			sngAngle = (0 - i) / c.intNumberOfTeeth * PI * 2

			sngAngle = sngAngle - myAP.sngMateCompensateAngle + dblAngleOffset
			Dim IntMax As Int16
			' m_DB holds interleaved x,y pairs, so it must contain at least twice as many values
			' as curvePoints has points.
			IntMax = curvePoints.Length - 1

			Dim j As Integer

			For j = 0 To IntMax * 2 Step 2
				' Together with the next line this rotates the profile point by the negative of
				' sngAngle.
				t1 = m_DB(j) * Cos(sngAngle) + m_DB(j + 1) * Sin(sngAngle)
				t2 = -(m_DB(j) * Sin(sngAngle) - m_DB(j + 1) * Cos(sngAngle))

				t1 += myCX
				t2 += myCY

				' R3 and R4 keep the last point of the first tooth, and R7 and R8 the first point
				' of the last tooth. These feed the closing arc after the loop.
				If i = 0 And j = IntMax * 2 Then
					sngR3 = CSng(t1)
					sngR4 = CSng(t2)
				End If
				If i = c.intNumberOfTeeth - 1 And j = 0 Then
					sngR7 = CSng(t1)
					sngR8 = CSng(t2)
				End If

				' R11 and R12 keep the end of the current tooth, and R13 and R14 its start.
				If j = IntMax * 2 Then
					sngR11 = CSng(t1)
					sngR12 = CSng(t2)
				End If
				If j = 0 Then
					sngR13 = CSng(t1)
					sngR14 = CSng(t2)
				End If

				' The point is projected into the view before it is scaled into curvePoints.
				RotatePoint3d(t1, t2, myCZ, sngEW, sngNS, 1)
				' Dividing by c.Inch as well as multiplying by Scale turns gear units into drawing
				' units.
				curvePoints(CInt(j / 2)).X = CSng(t1 * Scale / c.Inch)
				curvePoints(CInt(j / 2)).Y = CSng(t2 * Scale / c.Inch)

			Next
			Dim ArrayMax As Integer = UBound(curvePoints)
			' DrawCurve is only called when there are at least two points.
			If curvePoints.Length > 1 Then
				g.DrawCurve(penSL, curvePoints, 0, ArrayMax, 0)
			End If
			' This arc joins this tooth's end to the previous tooth's start. It is skipped for the
			' first tooth, which has no previous start yet.
			If Not i = 0 Then
				DrawArc3dByCSE(g, penSL, "Z"c, sngR11, sngR12, sngR15, sngR16, myCX, myCY, 0, 0, myCZ, sngEW, sngNS, 0,
				 5, Scale / c.Inch, -1)
			End If

			' The current start is carried over as the previous start for the next tooth.
			sngR15 = sngR13
			sngR16 = sngR14

		Next
		' The closing arc links the first tooth to the last. With zero teeth the loop never runs
		' and this arc is drawn from all-zero points.
		DrawArc3dByCSE(g, penSL, "Z"c, sngR3, sngR4, sngR7, sngR8, myCX, myCY, 0, 0, myCZ, sngEW, sngNS, 0, 5, Scale / c.Inch, -1)

	End Sub

End Module

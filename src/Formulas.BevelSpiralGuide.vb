Imports System.Math
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports GearTrax.Core
Imports GearTrax.Bevel
Imports GearTrax.Extentions


Partial Module Formulas
	''' <summary>
	''' Rows 1 to 3 hold X, Y, Z in columns 0 to intNumOfSketches - 1, heel to toe. May change
	''' B.dblGeneratingDiameter.
	''' </summary>
	Function GetSpiralGuidePointsByCutterRadius(ByVal B As Bevel) As Array
		Dim mya(2, B.intNumOfSketches) As Double
		Dim myb(3, B.intNumOfSketches) As Double
		Dim i As Short, Hex1 As Double, Hex2 As Double
		Dim LocalAngle As Double, delta As Double
		Dim ConeDistanceChange As Double, PointsZchange As Double
		Dim PointsXchange As Double, StartAngle As Double
		Dim EndAngle As Double
		Dim ChangeAngle As Double, j As Integer
		Dim spiralhand As Short
		Dim DeltaAngle As Double, mylocalRp As Short

		Dim NumberofPointsuse As Integer = B.intNumOfSketches

		'**************************** THIS MANIPULATION OF GENERATING DIAMETER IS MANDATORY
		'Begin by manipulating the generating diameter to be the radius instead, convenience
		'Hex1 is generating radius at pitch line
		'ConeDistanceChange is the change in cone distance from cp to heel center of cup
		If B.dblGeneratingDiameter = 0 Then B.dblGeneratingDiameter = 7.874015748031496 * B.Inch

		If B.Inch = 25.4 Then mylocalRp = 2

		Hex1 = (B.dblGeneratingDiameter) / 2
		ConeDistanceChange = B.dblConeDistance - (B.dblFaceWidth / 2)
		PointsZchange = ConeDistanceChange - (Hex1 * Math.Sin(B.dblSpiralAngle * RadConvert))
		PointsXchange = -(Hex1 * Math.Cos(B.dblSpiralAngle * RadConvert))

		'The first calculation on the big end is to create StartAngle which
		'is defined as a line from center horizontal to the center point on the end to X,Y at the heel of the cup
		Hex2 = B.dblConeDistance + (B.dblFaceWidth * (Default1.objOptions.sngFWFactor2 - 1))
		StartAngle = ArcSin((PointsZchange - Hex2) / Hex1)
		'StartAngle is thus the angle needed to rotate the cutter to be on the heel
		'It is also important to note that if the angle is zero then the cutter is slightly
		'cutting on the outside diameter end and then must be increased to cover the very ends of the Fws
		If StartAngle = 0 Then
			B.dblGeneratingDiameter = B.dblGeneratingDiameter * 2
			Hex1 = (B.dblGeneratingDiameter) / 2
			PointsZchange = ConeDistanceChange - (Hex1 * Math.Sin(B.dblSpiralAngle * RadConvert))
			PointsXchange = -(Hex1 * Math.Cos(B.dblSpiralAngle * RadConvert))
			StartAngle = ArcSin((PointsZchange - Hex2) / Hex1)
		End If
		'Use same calcs for the small end or toe
		Hex2 = B.dblConeDistance - (B.dblFaceWidth * Default1.objOptions.sngFWFactor)
		EndAngle = ArcSin((PointsZchange - Hex2) / Hex1)
		'End angle is thus the angle needed to rotate the cutter to be on the toe
		ChangeAngle = EndAngle - StartAngle
		'The points in between the toe and heel run from StartAngle to EndAngle

		For i = 0 To NumberofPointsuse - 1

			'for the angle needed to rotate
			LocalAngle = ChangeAngle * 0.5 * (1 - Math.Cos(PI * (i / (NumberofPointsuse - 1))))
			LocalAngle = LocalAngle + StartAngle
			mya(1, j) = Hex1 * Math.Cos(LocalAngle) + PointsXchange   'this is the Y axis  
			mya(2, j) = PointsZchange - Hex1 * Math.Sin(LocalAngle)  'this is the Z axis
			j = j + 1
		Next i

		'Create a two dimensional array to pass the points to be returned

		'fix for the gear spin direction 
		If B.Spiral_Direction = Bevel.SpiralDirection.Right_Hand Then
			spiralhand = -1
		Else
			spiralhand = 1
		End If

		'This is a hand correction needed for the array creation at the bottom

		DeltaAngle = GetBevelStartPointOffsetRadian(B)

		For j = 0 To NumberofPointsuse - 1

			' Hex1 is now the cone radius at this point; row 3 is the axial position.
			Hex1 = mya(2, j) * Math.Sin(B.dblPitchAngle * RadConvert)
			LocalAngle = mya(1, j)
			' The Y offset becomes an angle as arc over cone radius; the 2 * PI factors cancel, so
			' 10 at radius 50 gives 0.2 radians. A zero pitch angle makes Hex1 zero and delta
			' infinite or NaN.
			delta = (LocalAngle / (Hex1 * 2 * Math.PI)) * (Math.PI * 2)
			delta = delta + DeltaAngle
			myb(1, j) = (Hex1 * Math.Cos(delta))
			myb(2, j) = (Hex1 * Math.Sin(delta)) * spiralhand
			myb(3, j) = mya(2, j) * Math.Cos(B.dblPitchAngle * RadConvert)
		Next
		GetSpiralGuidePointsByCutterRadius = myb
	End Function

	Function GetBevelStartPointOffsetRadian(ByVal B As Bevel) As Double

		Dim ConeDistanceChange As Double, PointsZchange As Double, PointsXchange As Double
		Dim Hex1 As Double, Hex2 As Double
		Dim lineAngle As Double
		Dim YY As Double, HEX3 As Double
		'needed for the spiral method call for the gear 

		ConeDistanceChange = B.dblConeDistance - (B.dblFaceWidth / 2)
		Hex2 = B.dblConeDistance
		Hex1 = (B.dblGeneratingDiameter) / 2
		PointsZchange = ConeDistanceChange - (Hex1 * Math.Sin(B.dblSpiralAngle * RadConvert))
		PointsXchange = (Hex1 * Math.Cos(B.dblSpiralAngle * RadConvert))

		lineAngle = GetLineAngle(0.0#, 0.0#, PointsZchange, PointsXchange) * RadConvert
		YY = Sqrt((PointsXchange ^ 2) + (PointsZchange ^ 2))
		HEX3 = ObliqueTriangleSolveA(Hex1, Hex2, YY)
		GetBevelStartPointOffsetRadian = lineAngle - HEX3
	End Function

	''' <summary>
	''' Rows 1 to 3 hold X, Y, Z, with column 0 the start point. Above 0.01 degrees the points
	''' follow a logarithmic spiral from distance LineHyp inward by the face width; otherwise they
	''' lie on a straight line.
	''' </summary>
	Function GetSpiralGuidePointsTruSpiral(ByVal SpiralAngle As Double, ByVal Xstart As Double, ByVal Ystart As Double, ByVal Zstart As Double, ByVal Zend As Double,
		 ByVal Offset As Double, ByVal sHand As Bevel.SpiralDirection, ByVal dblBevelFaceWidth As Double, ByVal myBevelPitchAngle As Double, ByVal intNumSketchs As Short) As Array
		Dim rad As Double, angle As Double, AngleStored As Double
		Dim Hex1 As Double, Hex2 As Double, LineHyp As Double
		Dim X0 As Double
		Dim xdelta As Double
		Dim StartA As Double, EndA As Double, Adelta As Double, FoundAngle As Double
		Dim itemp As Integer, k As Integer
		Dim i As Short
		Dim NumberofPoints As Integer = intNumSketchs
		Dim InSploc(2, intNumSketchs) As Double
		Dim LocalAngle As Double, LocalZ As Double

		Dim OutSploc(3, intNumSketchs) As Double

		'uses an iterative process to find solutions

		'angle is the angle of rotation
		'rad is the radius to the rotated point

		If SpiralAngle > 0.01 Then
			Dim spiralhand As Short
			If sHand = Bevel.SpiralDirection.Right_Hand Then
				spiralhand = 1
			Else
				spiralhand = -1
			End If

			If Xstart = 0 And Ystart = 0 Then Exit Function

			' Elevation of the start point above the Offset plane; radii are scaled by Cos(Hex1)
			' and Z is that radius times Tan(Hex1).
			Hex1 = ATan((Zstart - Offset) / Sqrt(Xstart ^ 2 + Ystart ^ 2))
			LineHyp = Sqrt(Xstart ^ 2 + Ystart ^ 2 + (Zstart - Offset) ^ 2)
			'****************** find starting point
			X0 = -1
			Hex2 = 0.1
			' Step 0.1 from -1, then restart one step before the first hit with a ten times finer
			' step until below 0.0000001. If nothing up to 10000 passes LineHyp, FoundAngle keeps
			' its earlier value.
			Do
				For angle = X0 To 10000 Step Hex2
					rad = Sqrt(
										  ((Exp(Cotan(SpiralAngle * RadConvert) * angle) * Cos(angle)) ^ 2) +
										  ((Exp(Cotan(SpiralAngle * RadConvert) * angle) * Sin(angle)) ^ 2))

					If rad > LineHyp Then
						'save the first angle whose radius passes the line
						FoundAngle = angle
						angle = 100000
					End If
				Next

				'step back and search again with a finer step
				X0 = FoundAngle - Hex2
				Hex2 = Hex2 / 10
			Loop Until Hex2 < 0.0000001
			StartA = X0

			'the bigend
			EndA = 0
			Hex2 = 1

			'Take the face width off the LineHyp to get the local hyp
			LineHyp = LineHyp - dblBevelFaceWidth / 1

			AngleStored = SpiralAngle * RadConvert
			Do
				For angle = EndA To 10000 Step Hex2
					rad = Sqrt(((Exp(Cotan(AngleStored) * angle) * Cos(angle)) ^ 2) + ((Exp(Cotan(AngleStored) * angle) * Sin(angle)) ^ 2))
					If rad > LineHyp Then
						FoundAngle = angle
						angle = 100000
					End If
				Next
				EndA = FoundAngle - Hex2
				Hex2 = Hex2 / 10
			Loop Until Hex2 < 0.00000001

			'Now we find the delta angle between start and endpoint
			Adelta = (EndA - StartA)

			For i = 0 To NumberofPoints - 1
				angle = Adelta * 0.5 * (1 - Math.Cos(Math.PI * (i / (NumberofPoints - 1))))
				angle = angle + StartA

				rad = Exp(Cotan(SpiralAngle * RadConvert) * angle)

				InSploc(1, itemp) = rad * Cos(angle)  'non-pitch scaled ( think unsquished )
				InSploc(2, itemp) = rad * Sin(angle)  'non-pitch scaled ( think unsquished )
				itemp = itemp + 1
			Next

			LineHyp = CalculateLineAngle(0.0#, 0.0#, Xstart, Ystart) + 0.0
			LocalAngle = (CalculateLineAngle(0.0#, 0.0#, InSploc(1, 0), InSploc(2, 0)) + 0.0) * RadConvert
			'So this is the angle offset of the first point
			LocalZ = LocalAngle / Math.Cos(Hex1)
			LocalZ = LocalZ / RadConvert
			angle = LineHyp + LocalZ
			' This puts the spiral's first point on the bearing of (Xstart, Ystart): there LocalZ
			' - angle is LineHyp - 90 degrees, and -Sin and Cos of that give Cos(LineHyp) and
			' Sin(LineHyp).
			angle = -LineHyp + 90 + LocalZ
			angle = angle * RadConvert

			OutSploc(1, 0) = Xstart
			OutSploc(2, 0) = Ystart
			OutSploc(3, 0) = Zstart


			For k = 1 To NumberofPoints
				'adjust the hypotenuse down to the start point of the writing for the blade
				'and cut our face landing rad to the ratio needed
				rad = Sqrt(InSploc(1, k) ^ 2 + InSploc(2, k) ^ 2) * Cos(Hex1)
				LocalAngle = (CalculateLineAngle(0.0#, 0.0#, InSploc(1, k), InSploc(2, k)) - 0.0) * RadConvert
				LocalZ = LocalAngle / Math.Cos(Hex1)
				OutSploc(1, k) = -rad * Sin(LocalZ - angle)								  'non-pitch scaled ( think unsquished )
				OutSploc(2, k) = rad * Cos(LocalZ - angle) * spiralhand 'non-pitch scaled ( think unsquished )
				OutSploc(3, k) = rad * Tan(Hex1)
			Next
			'**************************************************************
		Else

			'cutter spiral here is completely different
			'a slight angle based solution to the mill spindle
			'meaning this is a little bend
			LineHyp = Atan(Xstart / Zstart)

			For k = 0 To intNumSketchs - 1
				'Since the cutter is straight the points lie on a line along the face width

				If myBevelPitchAngle <= 90 Then
					' Runs 0 to 1 of the face width, e.g. 0, 0.25, 0.5, 0.75, 1 with 5 sketches.
					xdelta = k / (intNumSketchs - 1) * dblBevelFaceWidth
				Else
					'Formula adjustment for Pitch Angles greater than 90
					xdelta = k / (intNumSketchs - 1) * -dblBevelFaceWidth
				End If
				OutSploc(1, k) = Xstart - (xdelta * Sin(LineHyp))
				OutSploc(2, k) = Ystart
				OutSploc(3, k) = Zstart - (xdelta * Cos(LineHyp))

			Next
		End If

		GetSpiralGuidePointsTruSpiral = OutSploc
		'This is a list of the sketch points needed to build a tru-spiral blade
	End Function

	''' <summary>
	''' Finds the first x from 0 toward X1 where the fillet centre (dimx, dimy) lies within Dm / 2 +
	''' Rf of the origin. Returns -dimx, or 0 when X1 as passed is positive or nothing hits.
	''' </summary>
	Function FindFilletCenterXforNoTrochoid(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Rf As Double, ByVal Dm As Double) As Double
		Dim X0 As Double = 0.001
		Dim linehyp As Double, dimx As Double, dimy As Double, dimh As Double
		Dim x As Double
		Dim StartX As Double, Vangle As Double
		Dim StartX0 As Double


		linehyp = Dm / 2

		X1 = -X1 'This is the dimension from the center of the blank X=0 so the rotation
		'will be the double of that dimension
		X2 = -X2
		'Rotate from Y2 to Y1

		Vangle = Atan((X1 - X2) / (Y1 - Y2))
		Dim FilletOffsetdimCorrectionXc As Boolean
		If X1 < 0 Then
			FindFilletCenterXforNoTrochoid = 0
			Exit Function
		End If

		Do
			' Same coarse-to-fine search; setting x to X1 * 2 leaves the For loop.
			For x = StartX0 To X1 Step X0
				dimx = X1 - Cos(Vangle) * Rf - x
				dimy = Y1 - (x) / Tan(Vangle) + Sin(Vangle) * Rf
				dimh = Sqrt(dimx ^ 2 + dimy ^ 2)

				If dimh <= linehyp + Rf Then
					StartX = x

					x = X1 * 2
					FilletOffsetdimCorrectionXc = True
				End If
			Next

			StartX0 = StartX - X0
			X0 = X0 / 10
		Loop Until X0 < 0.0000001

		If FilletOffsetdimCorrectionXc Then
			FindFilletCenterXforNoTrochoid = -dimx
		Else
			FindFilletCenterXforNoTrochoid = 0
		End If
	End Function


	''' <summary>
	''' Column 1 is the tangent length unrolled on the formative base circle, column 2 the roll
	''' angle less RolleorPitStartangle in radians, from row 1; intStep ends one past the last kept
	''' row.
	''' </summary>
	Sub GetInvoluteArrayBevelInternal(ByVal B As Bevel, ByRef Involute As Array, ByRef intStep As Integer, ByRef blnWithFilletLine As Boolean,
	 ByVal myDrop As Single)
		Dim i As Integer, invtheta As Double
		Dim myRp As Double			   'radius pitch
		Dim ReferenceAngle As Double
		Dim PressureOffset As Double
		Dim limitingradius As Double, RolleorPitStartangle As Double

		Dim RolleorPitEndangle As Double, RoAinv As Double
		Dim ThicknessOffset As Double
		Dim RolleorPitBasex As Double

		Dim BigalphaforRolleoverPit As Double, RolleoverPitBaseToRoot As Double, radiusofarcBevel As Double
		Dim Tipdiameter As Double, SpaceWidth As Double

		PressureOffset = Sin(B.dblPressureAngle * RadConvert) * B.dblFormativePitchDiameter * 0.5
		If B.dblFormativeBaseDiameter = 0 Then Exit Sub

		PressureOffset = Sin(B.dblPressureAngle * RadConvert) * B.dblFormativePitchDiameter * 0.5
		If B.dblFormativeBaseDiameter = 0 Then Exit Sub

		' Arc length as degrees of base circle: 5 on base diameter 50 gives 5 / 157.08 * 360,
		' about 11.46.
		ReferenceAngle = (PressureOffset / (Math.PI * B.dblFormativeBaseDiameter)) * 360

		' Tangent length from the base circle to radius pitch radius - fillet + dedendum; below
		' the base radius Sqrt gives NaN.
		limitingradius = Sqrt(((B.dblFormativePitchDiameter / 2 - B.dblFilletRadius) + B.dblDedendum) ^ 2 - (B.dblFormativeBaseDiameter / 2) ^ 2) 'This will be the largest circle the involute can be drawn to if it is not full depth...

		radiusofarcBevel = limitingradius + B.dblFilletRadius

		myRp = Sqrt((radiusofarcBevel ^ 2) + ((B.dblFormativeBaseDiameter / 2) ^ 2))			 'Hypotenuse distance from the origin of the work CS to the center of the Tip Radius...
		Tipdiameter = myRp * 2
		'****************************************************************************************************************************************

		SpaceWidth = B.dblCirclePitch - B.dblToothThickness + myDrop * 2

		RolleorPitStartangle = SpaceWidth / 2 / (Math.PI * B.dblFormativePitchDiameter) * 360 - B.dblPressureAngle + ReferenceAngle	'Which is used to determine when the roll layer starts...

		RolleorPitEndangle = ArcCos((B.dblFormativeBaseDiameter / B.dblFormativeOutsideDiameter)) / RadConvert
		RolleorPitEndangle = RolleorPitEndangle * 0.95			'I think we over do da angle length for the epicycloid drop 
		' Sin of this angle times the tip radius equals Sqrt(Tip^2 - Base^2) / 2, which RoAinv
		' turns into roll degrees: tip 60 and base 50 give 16.58 and about 38.0.
		BigalphaforRolleoverPit = Atan(Sqrt(Tipdiameter ^ 2 - B.dblFormativeBaseDiameter ^ 2) / B.dblFormativeBaseDiameter) / RadConvert
		RolleorPitBasex = Sin(BigalphaforRolleoverPit * RadConvert) * Tipdiameter / 2
		RoAinv = RolleorPitBasex / (Math.PI * B.dblFormativeBaseDiameter) * 360
		RolleoverPitBaseToRoot = RoAinv
		Try
			BigalphaforRolleoverPit = Atan(Sqrt(Tipdiameter ^ 2 - B.dblFormativeBaseDiameter ^ 2) / B.dblFormativeBaseDiameter) / RadConvert
		Catch ex As Exception
		End Try

		RolleorPitBasex = Sin(BigalphaforRolleoverPit * RadConvert) * Tipdiameter / 2
		RoAinv = RolleorPitBasex / (Math.PI * B.dblFormativeBaseDiameter) * 360
		RolleoverPitBaseToRoot = RoAinv

		'RolleorPitStartangle  Now stands for the tooth thick reference 


		intStep = 1
		' i steps give i + 1 points; GetInvoluteArrayBevel uses 10, 20, 40 or 80.
		Select Case Default1.objOptions.Involute_Precision
			Case Options.InvolutePrecision.Low
				i = 10									'We want to check how many times to step to get a smooth function just by 10 :)
			Case Options.InvolutePrecision.Medium
				i = 20	'We want to check how many times to step to get a smooth function just by 20 :)
			Case Options.InvolutePrecision.High
				i = 30	'We want to check how many times to step to get a smooth function just by 30 :)
			Case Options.InvolutePrecision.Very_High
				i = 50	'We want to check how many times to step to get a smooth function just by 50 :)


		End Select

		For invtheta = RolleorPitEndangle To RolleoverPitBaseToRoot + 0.001 Step (-RolleorPitEndangle + RolleoverPitBaseToRoot) / i
			If invtheta > RolleoverPitBaseToRoot - ThicknessOffset Then invtheta = RolleoverPitBaseToRoot

			Involute(intStep, 1) = ((Math.PI * B.dblFormativeBaseDiameter * invtheta) / 360)	  ' * 1000 for mm
			Involute(intStep, 2) = (invtheta - RolleorPitStartangle) * RadConvert
			' A point with either value exactly 0 is dropped: intStep stays and the next point
			' overwrites the row.
			If Involute(intStep, 1) = 0 Or Involute(intStep, 2) = 0 Then
				intStep = intStep

			Else
				intStep = intStep + 1				' In case we get zero points earlier...
			End If
		Next
	End Sub ' GetInvoluteArray for bevel

	Sub GetInvoluteArrayBevel(ByVal B As Bevel, ByRef Involute As Array, ByRef intStep As Integer, ByRef blnWithFilletLine As Boolean,
	 ByVal myAddendumAdder As Single, ByVal myDrop As Single)
		Dim i As Integer, invtheta As Double, invtheta2 As Double

		Dim ReferenceAngle As Double
		Dim PressureOffset As Double
		Dim RolleorPitStartangle As Double

		Dim ThicknessOffset As Double

		Dim BaseToTip As Double, Tipdiameter As Double

		Dim invtheta3 As Double, TempPitx1 As Double, TempPitx0 As Double
		Dim BigalphatipBEV1 As Double, RoAinvBEV1 As Double

		Tipdiameter = B.dblFormativeOutsideDiameter + (myAddendumAdder * 2)
		PressureOffset = Sin(B.dblPressureAngle * RadConvert) * B.dblFormativePitchDiameter * 0.5
		If B.dblFormativeBaseDiameter = 0 Then Exit Sub

		ReferenceAngle = (PressureOffset / (Math.PI * B.dblFormativeBaseDiameter)) * 360

		' With the diameter in inches, DiametralPitch times it is the formative tooth count N, and
		' 90 / N is a quarter of its angular pitch: pitch 4, diameter 127 and Inch 25.4 give N =
		' 20 and 4.5 degrees.
		RolleorPitStartangle = (-(90 / (B.dblDiametralPitch * B.dblFormativePitchDiameter / B.Inch))) - B.dblPressureAngle + ReferenceAngle

		ThicknessOffset = ((B.dblPitchDiameter * Math.PI) / B.intNumberOfTeeth / 2) - B.dblToothThickness + myDrop * 2

		ThicknessOffset = ThicknessOffset + Sin(B.dblSpiralAngle * RadConvert) * B.dblToothThickness * 0.005		'True Spiral Correction
		' Length to degrees; 180 rather than 360 halves the angle: 0.5 on diameter 100 gives about
		' 0.286.
		ThicknessOffset = (ThicknessOffset / (Math.PI * B.dblFormativePitchDiameter)) * 180
		RolleorPitStartangle = RolleorPitStartangle - ThicknessOffset

		' A base circle above pitch radius - (dedendum - fillet) starts the roll at 0; otherwise
		' the start is the tangent length to that radius less the fillet radius.
		If B.dblFormativeBaseDiameter > (B.dblFormativePitchDiameter - (2 * (B.dblDedendum - B.dblFilletRadius))) Then
			invtheta3 = 0
			blnWithFilletLine = True
		Else
			TempPitx1 = Sqrt(((B.dblFormativePitchDiameter / 2) - (B.dblDedendum - B.dblFilletRadius)) ^ 2 -
			 (B.dblFormativeBaseDiameter / 2) ^ 2)
			TempPitx0 = TempPitx1 - B.dblFilletRadius
			invtheta3 = TempPitx0 / ((B.dblFormativeBaseDiameter) * Math.PI) * 360
			blnWithFilletLine = False
		End If


		Try
			BigalphatipBEV1 = Atan(Sqrt(Tipdiameter ^ 2 - B.dblFormativeBaseDiameter ^ 2) / B.dblFormativeBaseDiameter) / RadConvert   'The x,y change over the circle base center is to long of a distance to roll, and thus we need to use
		Catch ex As Exception
		End Try

		BaseToTip = Sin(BigalphatipBEV1 * RadConvert) * Tipdiameter / 2
		RoAinvBEV1 = BaseToTip / (Math.PI * B.dblFormativeBaseDiameter) * 360
		invtheta2 = RoAinvBEV1

		intStep = 1
		Select Case Default1.objOptions.Involute_Precision
			Case Options.InvolutePrecision.Low
				i = 10									'We want to check how many times to step to get a smooth function just by 10 :)
			Case Options.InvolutePrecision.Medium
				i = 20	'We want to check how many times to step to get a smooth function just by 20 :)
			Case Options.InvolutePrecision.High
				i = 40	'We want to check how many times to step to get a smooth function just by 40 :)
			Case Options.InvolutePrecision.Very_High
				i = 80	'We want to check how many times to step to get a smooth function just by 80 :)
		End Select

		' The 0.00000001 keeps the step non-zero when invtheta3 equals invtheta2, as a For with
		' Step 0 never ends; the 0.00001 lets the last step reach invtheta2, and the clamp below
		' trims the overshoot.
		For invtheta = invtheta3 To invtheta2 + 0.00001 Step (-invtheta3 + invtheta2 + 0.00000001) / i
			If invtheta > invtheta2 Then invtheta = invtheta2

			Involute(intStep, 1) = (((Math.PI * B.dblFormativeBaseDiameter * invtheta) / 360))	  ' * 1000 for mm
			Involute(intStep, 2) = (invtheta - RolleorPitStartangle) * RadConvert
			If Involute(intStep, 1) = 0 Or Involute(intStep, 2) = 0 Then
				intStep = intStep
			Else
				intStep = intStep + 1				' In case we get zero points earlier...
			End If
		Next
	End Sub

End Module

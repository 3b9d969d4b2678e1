' Models an elliptical gear with one or two lobes and turns it into screen drawings and CAD sketch
' data. CalculateXY samples a polar pitch curve into parallel arrays of coordinates, running arc
' length and tangent angle, then sets the circular pitch from the curve length and the tooth
' count. GetSplineLeading and GetSplineTrailing roll a straight-sided rack along those samples and
' intersect successive rack positions to trace each flank, trim it against the cached outside
' curve and attach a root fillet. Recalculate runs these steps in order and caches the flanks for
' DrawElliptical, and most geometry setters call it. PartCAD and the sketch-entity properties
' retrace the flanks with a larger outside curve, join them into closed cut profiles and mirror
' them across one or two planes.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid
<TypeConverter(GetType(PropertySorter))>
<DefaultProperty("Gear_Standard")> _
<Serializable()> _
Public Class Elliptical
	Inherits Materials

	''' <summary>
	''' Stored tooth count. The intNumberOfTeeth getter raises it by one whenever it breaks the lobe
	''' rule, so reading can change it; the default 30 already fits two lobes because 30 is even and
	''' its half, 15, is odd.
	''' </summary>
	Private m_intNumberOfTeeth As Int16 = 30
	''' <summary>
	''' Samples per full turn of the pitch curve, one every half degree; intPoints falls back to it
	''' when zero.
	''' </summary>
	<NonSerialized()> Private Const m_intPointsMMcurves As Int16 = 720
	''' <summary>
	''' The sample arrays below are sized from this initial value, so they hold indexes 0 to 720 and
	''' keep both the 0° and the 360° sample.
	''' </summary>
	Private m_intPoints As Int16 = m_intPointsMMcurves
	''' <summary>
	''' X and Y of each pitch-curve sample, written by CalculateXY; Y is stored with a negated sine.
	''' </summary>
	Private m_dblX(m_intPoints) As Double
	Private m_dblY(m_intPoints) As Double
	''' <summary>
	''' Running chord length from sample 0 to each sample; the last entry is the curve length that
	''' GetPitchLength returns and that fixes the circular pitch.
	''' </summary>
	Private m_dblLengthSoFar(m_intPoints) As Double
	''' <summary>
	''' Tangent direction in radians at each sample, reached through the default indexer, so Me(i)
	''' in this class means this array.
	''' </summary>
	Private m_dblAngle(m_intPoints) As Double
	''' <summary>
	''' Curve parameters. Sample 0 always lands at (A, 0); with two lobes and the defaults 2 and 1
	''' the radius at 90° is 2·2·1/(3+1) = 1, so A and B are the largest and smallest radii.
	''' </summary>
	Private m_dblA As Double = 2
	Private m_dblB As Double = 1
	''' <summary>
	''' dblAddendum and dblDedendum divide these by the diametral pitch; at pitch 10 the defaults
	''' give 0.1 and 0.1335, each times Inch.
	''' </summary>
	Private m_dblCoefficientAddendum As Double = 1
	Private m_dblCoefficientClearance As Double = 0.335
	Private m_dblThickness As Double = 0.5
	Private m_dblDiametralPitch As Double = 10
	Private m_dblPressureAngle As Double = 20
	''' <summary>
	''' Each rack flank moves a quarter of this toward the other one, so the gap between the leading
	''' and trailing rack flanks shrinks by half the backlash.
	''' </summary>
	Private m_dblBacklash As Double
	Private m_enmCreate As EllipticalCreation

	Public Annotation As New AnnotationElliptical

	<NonSerialized()> Private m_colBaseEntities As Collection
	''' <summary>
	''' Slot 0 holds the lobe count behind intLobes; a stored 0, as in a fresh object, reads as two
	''' lobes.
	''' </summary>
	Private m_intStream(10) As Integer
	Private m_dblStream(10) As Double
	Private m_blnStream(10) As Double
	Private m_strStream0 As String
	Private m_strStream1 As String
	Private m_strStream2 As String
	Private m_strStream3 As String
	Private m_strStream4 As String
	Private m_strStream5 As String
	Private m_strStream6 As String
	Private m_strStream7 As String
	Private m_strStream8 As String
	Private m_strStream9 As String

	''' <summary>
	''' Flank arrays built by Recalculate and drawn by DrawElliptical. Being NonSerialized, it is
	''' Nothing after deserialization until Recalculate creates a new collection.
	''' </summary>
	<NonSerialized()> Private m_colTeeth As New Collection
	''' <summary>
	''' Only the name and a bore of 1 are set; no samples or flanks exist until CalculateXY and
	''' Recalculate run.
	''' </summary>
	Public Sub New(Name As String)
		strName = Name
		dblBore(Me) = 1
	End Sub


	''' <summary>
	''' Works on the shared objEllipticalGear rather than necessarily this instance: it resamples
	''' the curve and circular pitch, traces the leading flank of tooth 2 with no addendum factor,
	''' and repaints the main picture box.
	''' </summary>
	Public Sub Refresh()
		objEllipticalGear.CalculateXY()
		objEllipticalGear.GetSplineLeading(2, 0)
		frmGearTrax.picScreen.Refresh()
	End Sub

	''' <summary>
	''' Forwards to the shared objEllipticalGear, which draws itself with the given position, view
	''' angles and scale.
	''' </summary>
	Public Sub DrawEllipticalSet(myAP As AssyPosition, G As Graphics, myPen As Pen, sngEW As Single,
							   sngNS As Single, Scale As Single)

		objEllipticalGear.DrawElliptical(objEllipticalGear, myAP, G, myPen, sngEW, sngNS, Scale)

	End Sub

	Private Property colTeeth As Collection
		Get
			Return m_colTeeth
		End Get
		Set(ByVal Value As Collection)
			m_colTeeth = Value
		End Set
	End Property

	''' <summary>
	''' Order matters: samples and circular pitch must exist before the offset curves are rebuilt,
	''' and the outside curve must be current before flanks are traced, because flank tracing trims
	''' against its cached copy. The samples are recomputed on the shared objEllipticalGear, while
	''' the curves and flanks read this instance's arrays.
	''' </summary>
	Public Sub Recalculate()
		objEllipticalGear.CalculateXY()

		GetPitchCurve(720, True)
		GetMajorCurve(720, True, 0)
		GetMinorCurve(720, True)
		' The collection is not serialized, so after loading it can be Nothing here.
		If colTeeth Is Nothing Then
			colTeeth = New Collection
		Else
			colTeeth.Clear()
		End If

		' Only a quarter of a two-lobe gear is traced; DrawElliptical mirrors the rest. With 30
		' teeth i runs 15 to 15 + 28/4 = 22: tooth 15 gets only its trailing flank, teeth 16 to 22
		' get both.
		If intLobes = 2 Then
			For i As Int16 = intNumberOfTeeth / 2 To intNumberOfTeeth / 2 + (intNumberOfTeeth - 2) / 4

				If i <> intNumberOfTeeth / 2 Then
					Dim Tooth2 As New Flank
					Tooth2.dblFlank = GetSplineLeading(i, 0.21005)
					colTeeth.Add(Tooth2)
				End If
				Dim Tooth As New Flank
				Tooth.dblFlank = GetSplineTrailing(i, 0.21005)
				colTeeth.Add(Tooth)
			Next i
		Else
			' Half of a one-lobe gear is traced: with 31 teeth i runs 16 to 31, each tooth gets a
			' leading flank and all but tooth 31 a trailing one. The factor 0.21005 lengthens the
			' rack lines and the trimming limit by that share of an addendum.
			For i As Int16 = (intNumberOfTeeth + 1) / 2 To intNumberOfTeeth
				Dim Tooth2 As New Flank
				Tooth2.dblFlank = GetSplineLeading(i, 0.21005)
				colTeeth.Add(Tooth2)

				If i <> intNumberOfTeeth Then
					Dim Tooth As New Flank
					Tooth.dblFlank = GetSplineTrailing(i, 0.21005)
					colTeeth.Add(Tooth)
				End If
			Next i
		End If


	End Sub

	''' <summary>
	''' Draws the pitch curve in light dash-dot, the root curve in gray dash-dot and the outside
	''' curve with the caller's pen, then the centre mark, bore and each cached flank in its
	''' mirrored copies. Only the pitch curve is recomputed; root and outside curves come from
	''' whichever call last rebuilt their caches.
	''' </summary>
	Public Sub DrawElliptical(ByVal CS As Elliptical, myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As System.Drawing.Pen, sngEW As Single,
						   sngNS As Single, Scale As Single)
		Dim point1 As PointF() = Nothing
		Dim sngInch As Single = Inch
		Dim dblToothMarker As Double
		Dim dblRadius As Double
		Dim sngCM As Single
		' Both pens are 1/DpiX wide and share the 8-4-2-4 dash pattern; they are made per call and
		' disposed at the end.
		Dim LightDashDotPen As New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode(), objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
		Dim Pattern As Single() = New Single() {8, 4, 2, 4}
		LightDashDotPen.DashPattern = Pattern

		Dim PenDashDot As New Pen(Color.LightGray, 1 / G.DpiX)
		PenDashDot.DashPattern = Pattern


		Dim blnCut As Boolean = False

		DrawSpline2D(G, LightDashDotPen, GetPitchCurve(180, True), dblToothMarker, dblRadius, 0, 0, _
			   0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)
		DrawSpline2D(G, PenDashDot, GetMinorCurve(720, False), dblToothMarker, dblRadius, 0, 0, _
			0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)
		DrawSpline2D(G, myPen, GetMajorCurve(720, False, 0), dblToothMarker, dblRadius, 0, 0, _
			0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)

		' And binds tighter than Or, so the two extra outline copies at plus and minus half the
		' thickness are skipped only when sngEW is 0 or 180 and sngNS is 0.
		If sngEW <> 0 And sngEW <> 180 Or sngNS <> 0 Then
			DrawSpline2D(G, myPen, GetMajorCurve(720, False, 0), dblToothMarker, dblRadius, dblThickness / 2, 0, _
				0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)
			DrawSpline2D(G, myPen, GetMajorCurve(720, False, 0), dblToothMarker, dblRadius, -dblThickness / 2, 0, _
				0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)
		End If


		DrawCenterPoint2DRev2(G, myAP.dblX, 0, 0, 0, sngEW, sngNS, Scale / Inch)
		DrawBoreRev2(G, myPen, "X"c, dblBore(Me), dblBoreChamfer, -dblmidPlane, dblmidPlane, Keyway,
					 dblKeyWidth(Keyway, dblBore(Me), Inch), dblKeyHeight(Keyway, dblBore(Me), Inch),
					 myAP.sngMateCompensateAngle, 0, 0, 0, 0!, 0!, myAP.dblX, 0!, myAP.dblZ, 0!,
					 myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)


		sngCM = 0

		If intLobes = 2 Then
			' Two lobes: each flank is drawn four times, as (x, y), (−x, y), (−x, −y) and (x, −y).
			For Each CsTeeth As Flank In m_colTeeth
				' a is the stored flank array itself, not a copy, so the flips change the cached
				' flank; after four passes its Y values stay negated, yet the next call still
				' visits all four sign combinations.
				Dim a() As Double = CsTeeth.dblFlank
				For i As Int16 = 1 To 4
					If i = 2 Then
						For xx As Int16 = 0 To a.Length - 1 Step 2
							a(xx) = -a(xx)
						Next
					ElseIf i = 3 Then
						For xx As Int16 = 1 To a.Length - 1 Step 2
							a(xx) = -a(xx)
						Next
					ElseIf i = 4 Then
						For xx As Int16 = 0 To a.Length - 1 Step 2
							a(xx) = -a(xx)
						Next
					End If


					DrawSpline2D(G, myPen, a, dblToothMarker, dblRadius, 0, 0, _
																   0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)


				Next
			Next
		Else
			For Each CsTeeth As Flank In m_colTeeth
				Dim a() As Double = CsTeeth.dblFlank
				' One lobe: each flank is drawn as is and then with Y negated, mirroring it across
				' the X axis; the stored array is left negated and the next call flips it back.
				For i As Int16 = 1 To 2
					If i = 2 Then
						For xx As Int16 = 1 To a.Length - 1 Step 2
							a(xx) = -a(xx)
						Next
					End If


					DrawSpline2D(G, myPen, a, dblToothMarker, dblRadius, 0, 0, _
																   0, 0, 0, myAP.dblX, 0, 0, myAP.sngMateCompensateAngle * 1, sngEW, sngNS, Scale / sngInch, 0.25, point1, False)


				Next
			Next
		End If
		' Only the pens made here are disposed; myPen belongs to the caller.
		LightDashDotPen.Dispose()
		PenDashDot.Dispose()
	End Sub
	<Browsable(False)> _
	Public Property strNotes() As String
		Get
			' A string equals vbNullString in Visual Basic when it is Nothing or empty, so both
			' get the hint text, which is then stored.
			If m_strStream2 = vbNullString Then
				m_strStream2 = "Shift-Enter for next line"
			End If

			Return m_strStream2
		End Get
		Set(ByVal Value As String)
			m_strStream2 = Value
		End Set
	End Property
	''' <summary>
	''' Returns a flat x0, y0, x1, y1 … array of iPoints + 1 points around the full turn, e.g. 181
	''' points two degrees apart for 180. It is cached per instance; a new iPoints reallocates it
	''' and forces a recompute even when Recalc is False.
	''' </summary>
	Private Function GetPitchCurve(iPoints As Int16, Recalc As Boolean) As Double()
		Static arrPitch() As Double


		Static intOldPoints As Int16
		If intOldPoints <> iPoints Then
			Recalc = True
			ReDim arrPitch(iPoints * 2 + 1)
			intOldPoints = iPoints
		End If

		If Recalc Then
			Dim a As Double
			Dim b As Double
			Dim i As Int16

			a = dblA
			b = dblB
			Dim Step2 As Double = 360 / iPoints

			' The bound 360.00001 keeps the 360° point despite rounding in the accumulated Double
			' step.
			For myAngle As Double = 0 To 360.00001 Step Step2

				' Same radius as CalculateXY, but Y uses a positive sine; the radius depends only
				' on cos(nθ), so this traces the same curve in the opposite direction.
				Dim r As Double = intLobes * a * b / (a + b - (a - b) * Math.Cos(intLobes * myAngle * (Math.PI / 180)))

				arrPitch(i * 2) = r * Math.Cos(myAngle * (Math.PI / 180)) * 2 / intLobes
				arrPitch(i * 2 + 1) = r * Math.Sin(myAngle * (Math.PI / 180)) * 2 / intLobes
				i += 1
			Next
		End If

		Return arrPitch
	End Function

	''' <summary>
	''' Finds the point at arc length (intTooth + ½) × circular pitch, interpolated between the two
	''' samples whose running lengths bracket it, and returns {x, y, angle}. Example: pitch 0.5 and
	''' tooth 3 look for length 1.75. When no pair brackets the length, such as past the total
	''' length, all three stay 0.
	''' </summary>
	Private Function GetXYAng_CenterToothSpace(intTooth As Int16) As Double()
		Dim arrXY_Angle(2) As Double
		Dim i As Int16
		Dim dblLengthFind As Double = dblCirclePitch * intTooth + dblCirclePitch / 2

		For x As Int16 = 0 To intPoints - 1
			If dblLengthFind >= dblLengthSoFar(x) And dblLengthFind <= dblLengthSoFar(x + 1) Then
				Dim dblCurveLength1 As Double = dblLengthSoFar(x)
				Dim dblCurveLength2 As Double = dblLengthSoFar(x + 1)
				Dim DELTA As Double = dblLengthFind - dblCurveLength1
				Dim dbl As Double = DELTA / (dblCurveLength2 - dblCurveLength1)
				Dim myX As Double = dblX(x) + dbl * (dblX(x + 1) - dblX(x))
				Dim myY As Double = dblY(x) + dbl * (dblY(x + 1) - dblY(x))

				Try
					arrXY_Angle(i) = myX
					arrXY_Angle(i + 1) = myY

					' The angle is the mean of the two sample tangents less π/2; for the last
					' tooth of a one-lobe gear π is added, reversing it.
					If intNumberOfTeeth = intTooth And intLobes = 1 Then
						arrXY_Angle(i + 2) = (Me(x) + Me(x + 1) - Math.PI) / 2 + Math.PI
					Else
						arrXY_Angle(i + 2) = (Me(x) + Me(x + 1) - Math.PI) / 2
					End If
				Catch ex As Exception
				End Try
				i += 3
				Exit For
			End If
		Next

		Return arrXY_Angle
	End Function

	''' <summary>
	''' Root curve: samples offset inward by the dedendum, cached per instance. It is rebuilt when
	''' Recalc is True or its first X is 0, which covers the first call since the placeholder is all
	''' zeros; iPoints only matters when it rebuilds.
	''' </summary>
	Private Function GetMinorCurve(iPoints As Int16, Recalc As Boolean) As Double()
		Static arrPitch() As Double

		If arrPitch Is Nothing Then
			ReDim arrPitch(1)
		End If

		If Recalc Or arrPitch(0) = 0 Then
			arrPitch = CalcOffsets(iPoints, -dblDedendum)
		End If

		Return arrPitch
	End Function
	''' <summary>
	''' Outside curve: samples offset outward by addendum × addendum coefficient × (1 + adder),
	''' cached like the root curve. The CAD builders rebuild it with adder 0.2 and then 0, and
	''' CheckForLineCrossingOutsideCurve reads the cached version, so the adder in force decides
	''' where flanks are trimmed.
	''' </summary>
	Private Function GetMajorCurve(iPoints As Int16, Recalc As Boolean, adder As Double) As Double()
		Static arrPitch() As Double

		If arrPitch Is Nothing Then
			ReDim arrPitch(1)
		End If

		If Recalc Or arrPitch(0) = 0 Then
			arrPitch = CalcOffsets(iPoints, dblAddendum * dblCoefficientAddendum * (1 + adder))
		End If

		Return arrPitch
	End Function



	<Browsable(False)> _
	Public Property intNumberOfTeeth() As Int32
		Get
			' Reading coerces and saves the count. With two lobes it must be even with an odd
			' half, otherwise one is added per read, so 28 becomes 29 on one read and 30 on the
			' next; with one lobe an even count becomes the next odd one.
			If intLobes = 2 Then
				If IsEven(m_intNumberOfTeeth) Then
					If m_intNumberOfTeeth / 2 = Int(m_intNumberOfTeeth / 2) Then
						If Not IsEven(m_intNumberOfTeeth / 2) Then
							Return m_intNumberOfTeeth
						Else
							m_intNumberOfTeeth += 1
							Return m_intNumberOfTeeth
						End If
					Else
						m_intNumberOfTeeth += 1
						Return m_intNumberOfTeeth
					End If
				Else
					m_intNumberOfTeeth += 1
					Return m_intNumberOfTeeth
				End If
			Else
				If Not IsEven(m_intNumberOfTeeth) Then
					Return m_intNumberOfTeeth
				Else
					m_intNumberOfTeeth += 1
					Return m_intNumberOfTeeth
				End If
			End If
		End Get

		Set(ByVal Value As Int32)


			' Values that break the rule or are 500 or more are dropped silently. IsDirty is set
			' on any change even when locked, but the count is stored and geometry rebuilt only
			' when unlocked.
			If intLobes = 2 Then
				If IsEven(Value) = True And Value < 500 Then
					If Value / 2 = Int(Value / 2) Then
						If Not IsEven(Value / 2) Then
							If m_intNumberOfTeeth <> Value Then
								IsDirty = True
							End If
							If blnLocked = False Then
								m_intNumberOfTeeth = Value
								Recalculate()
							End If
						End If
					End If
				End If
			Else
				If Not IsEven(Value) = True And Value < 500 Then
					If m_intNumberOfTeeth <> Value Then
						IsDirty = True
					End If
					If blnLocked = False Then
						m_intNumberOfTeeth = Value
						Recalculate()
					End If
				End If
			End If

			' Runs whether or not the value was accepted.
			UpdateTABs()
		End Set
	End Property
	<Browsable(False)> _
  Public Property intLobes() As Int32
		Get
			If m_intStream(0) = 0 Then
				m_intStream(0) = 2
			End If

			' The up-down control steps by 2 for one lobe, keeping counts odd, and by 4 for two
			' lobes, keeping counts of the form 4k + 2; reading this property changes the control.
			If m_intStream(0) = 1 Then
				nudNumberofTeeth.Increment = 2
			Else
				nudNumberofTeeth.Increment = 4
			End If

			Return m_intStream(0)
		End Get

		Set(ByVal Value As Int32)
			' Clamped to 1 or 2; the tooth count is brought into line when Recalculate reads
			' intNumberOfTeeth.
			If Value < 1 Then Value = 1
			If Value > 2 Then Value = 2
			m_intStream(0) = Value
			If Value = 1 Then
				nudNumberofTeeth.Increment = 2
			Else
				nudNumberofTeeth.Increment = 4
			End If

			Recalculate()
		End Set
	End Property

	''' <summary>
	''' String view of the lobe count for the property grid; input is ignored when the part is
	''' locked or ExtractSimpleValue rejects it.
	''' </summary>
	<Category("e Gear Geometry Data")> _
	<PropertyOrder(331)> _
   <Description("")> _
	Public Property Number_of_Lobes As String
		Get
			Return intLobes
		End Get

		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			If blnLocked = False Then
				ExtractSimpleValue(Value, result, 4, IsCorrectFormat)
				If IsCorrectFormat = True Then
					intLobes = result
				End If
			End If
		End Set
	End Property
	<Browsable(False)> _
	Public Property dblA() As Double
		Get
			Return m_dblA
		End Get

		Set(ByVal Value As Double)
			' Each change rebuilds all geometry; Major_Radius calls Recalculate again after this,
			' so that edit rebuilds twice.
			m_dblA = Value
			Recalculate()
		End Set
	End Property
	<Browsable(False)> _
	Public Property dblB() As Double
		Get
			Return m_dblB
		End Get

		Set(ByVal Value As Double)
			m_dblB = Value
			Recalculate()
		End Set
	End Property
	<Browsable(False)> _
	Public Property dblThickness() As Double
		Get
			Return m_dblThickness
		End Get

		Set(ByVal Value As Double)
			m_dblThickness = Value
		End Set
	End Property
	''' <summary>
	''' Half the face width, used as the ± extent of the bore in DrawElliptical.
	''' </summary>
	<Browsable(False)> _
	Public ReadOnly Property dblmidPlane() As Double
		Get
			Return dblThickness / 2.0#
		End Get

	End Property
	<Browsable(False)> _
	Default Public Shadows Property dblAngle(index As Int16) As Double
		Get
			Return m_dblAngle(index)
		End Get

		Set(ByVal Value As Double)
			m_dblAngle(index) = Value
		End Set
	End Property
	<Browsable(False)> _
	Public Property dblX(index As Int16) As Double
		Get
			Return m_dblX(index)
		End Get

		Set(ByVal Value As Double)
			m_dblX(index) = Value
		End Set
	End Property
	<Browsable(False)> _
	Public Property dblY(index As Int16) As Double
		Get
			Return m_dblY(index)
		End Get

		Set(ByVal Value As Double)
			m_dblY(index) = Value
		End Set
	End Property
	<Browsable(False)> _
	Public Property dblLengthSoFar(index As Int16) As Double
		Get
			Return m_dblLengthSoFar(index)
		End Get

		Set(ByVal Value As Double)
			m_dblLengthSoFar(index) = Value
		End Set
	End Property
	''' <summary>
	''' Arc length per tooth along the pitch curve, stored as the diametral pitch: the getter gives
	''' π / DP × Inch and the setter stores DP = π / CP × Inch, so a value round-trips. CalculateXY
	''' sets it to curve length / tooth count, e.g. 9 / 30 = 0.3. Non-positive values and locked
	''' parts leave it unchanged.
	''' </summary>
	<Browsable(False)> _
	Public Property dblCirclePitch() As Double
		Get
			Return Math.PI / dblDiametralPitch * Inch
		End Get

		Set(ByVal Value As Double)
			If Value > 0 Then
				If blnLocked = False Then
					dblDiametralPitch = Math.PI / Value * Inch
				End If
			End If
		End Set
	End Property

	<Browsable(False)> _
	Public Property dblDiametralPitch() As Double
		Get
			Return m_dblDiametralPitch
		End Get

		Set(ByVal Value As Double)
			m_dblDiametralPitch = Value
		End Set
	End Property

	<Browsable(False)> _
	Public ReadOnly Property dblModule As Double
		Get
			' 25.4 / DP; pitch 10 gives 2.54.
			Return 25.4 / dblDiametralPitch
		End Get

	End Property
	<Browsable(False)> _
Public Property dblPressureAngle() As Double
		Get
			Return m_dblPressureAngle
		End Get

		Set(ByVal Value As Double)
			' Angles outside 10° to 45° are ignored without notice; accepted ones rebuild all
			' geometry.
			If Value >= 10 And Value <= 45 Then
				m_dblPressureAngle = Value
				Recalculate()
			End If
		End Set
	End Property

	<Browsable(False)> _
Public Property intPoints() As Int16
		Get
			' 0 is replaced by 720, so callers never read a zero count.
			If m_intPoints = 0 Then
				m_intPoints = m_intPointsMMcurves
			End If

			Return m_intPoints
		End Get
		Set(ByVal Value As Int16)
			m_intPoints = Value
		End Set
	End Property


	''' <summary>
	''' Traces the leading flank of tooth iTooth as the envelope of a rack flank rolled along the
	''' pitch curve. Crossings of successive rack lines are collected up to the first step that
	''' leaves the outside curve, neighbours are averaged, the run from the point nearest the centre
	''' is kept until it passes the outside radius at its angle, and a seven-segment root fillet is
	''' put in front. Returns a flat x, y array from root outward.
	''' </summary>
	Public Function GetSplineLeading(iTooth As Int16, dAddendumFactor As Double) As Double()

		Dim arrSplineLeading(1) As Double
		Dim colLine As New Collection

		Dim IntersectionFound As Boolean
		Dim Xcl As Double, Ycl As Double
		Dim Point1 As System.Drawing.PointF
		Dim Point2 As System.Drawing.PointF
		Dim colPoint As Collection
		' One rack line per sample, 0 to intPoints inclusive, so 721 lines for 720 samples.
		For i As Int16 = 0 To intPoints
			Dim myLine3 As New LineCI
			GetRackLeading(i, iTooth, myLine3, dAddendumFactor)
			colLine.Add(myLine3)
		Next

		'Add extra points at center tooth space.
		If iTooth = intNumberOfTeeth Then
			' For the last tooth the rack is also placed at tooth 0 over samples 0 to 10, carrying
			' the envelope past the curve's closing point.
			For x As Int16 = 0 To 10
				Dim myLine3 As New LineCI
				GetRackLeading(x, 0, myLine3, dAddendumFactor)
				colLine.Add(myLine3)
			Next
		End If

		Point1 = New System.Drawing.PointF(0, 0)
		Point2 = New System.Drawing.PointF(0, 0)

		colPoint = New Collection

		'Adjust the spline to correct for slope and backlash, find the intersection of tangent lines.
		For i As Int16 = 0 To colLine.Count - 2
			' Collection indexes start at 1, hence i + 1 and i + 2 for each pair of neighbouring
			' lines.
			Dim myLine1 As LineCI = colLine(i + 1)
			Dim myLine2 As LineCI = colLine(i + 2)
			GetIntersection(myLine1.Xs, myLine1.Ys, myLine1.Xe, myLine1.Ye,
							myLine2.Xs, myLine2.Ys, myLine2.Xe, myLine2.Ye, Xcl, Ycl)
			CheckIntersection(myLine1.Xs, myLine1.Ys, myLine1.Xe, myLine1.Ye,
							myLine2.Xs, myLine2.Ys, myLine2.Xe, myLine2.Ye, Xcl, Ycl, IntersectionFound)
			' Only crossings CheckIntersection accepts are kept; each is a point on the envelope.
			If IntersectionFound Then

				Point2.X = Xcl
				Point2.Y = Ycl
				colPoint.Add(Point2)
			End If
		Next

		' Slots 0 and 1 are filled first, and the array grows only once its first X is non-zero.
		' Copying stops at the first point whose segment from the previous point crosses the
		' outside curve; that point is kept.
		For Each Point1 In colPoint
			'Distinct.
			If arrSplineLeading(0) <> 0 Then
				ReDim Preserve arrSplineLeading(arrSplineLeading.Length + 1)
			End If
			arrSplineLeading(arrSplineLeading.Length - 2) = Point1.X
			arrSplineLeading(arrSplineLeading.Length - 1) = Point1.Y


			If arrSplineLeading.Length > 2 Then
				Dim myline As New LineCI
				myline.Xs = arrSplineLeading(arrSplineLeading.Length - 4)
				myline.Ys = arrSplineLeading(arrSplineLeading.Length - 3)
				myline.Xe = Point1.X
				myline.Ye = Point1.Y

				IntersectionFound = CheckForLineCrossingOutsideCurve(myline)
				If IntersectionFound Then
					Exit For
				End If
			End If
		Next
		' Each point becomes the average of itself and the next one; the last point is copied
		' unchanged.
		Dim midpoint(arrSplineLeading.Length - 1) As Double

		For i As Int16 = 0 To arrSplineLeading.Length - 3 Step 2
			midpoint(i) = (arrSplineLeading(i) + arrSplineLeading(i + 2)) / 2
			midpoint(i + 1) = (arrSplineLeading(i + 1) + arrSplineLeading(i + 3)) / 2
		Next
		midpoint(midpoint.Length - 2) = arrSplineLeading(midpoint.Length - 2)
		midpoint(midpoint.Length - 1) = arrSplineLeading(midpoint.Length - 1)
		' Finds the averaged point nearest the origin; iLeastValueIndex holds its X slot and the
		' flank is kept from there outward.
		Dim myLeastValuePositiveSlope As Double = Math.Sqrt(midpoint(0) ^ 2 + midpoint(1) ^ 2)

		Dim iLeastValueIndex As Int16 = 0
		For i As Int16 = 0 To midpoint.Length - 2 Step 2
			If Math.Sqrt(midpoint(i) ^ 2 + midpoint(i + 1) ^ 2) < Math.Abs(myLeastValuePositiveSlope) Then
				myLeastValuePositiveSlope = Math.Sqrt(midpoint(i) ^ 2 + midpoint(i + 1) ^ 2)
				iLeastValueIndex = i
			End If
		Next

		Dim intMidPointAdjust As Int16 = 0
		'For the rack line, the beginning curve (end of the addendum) may not be the first index leading point.

		Dim arrLength(0) As Double
		Dim adjustPoint As Int16
		Dim punchLC As Boolean
		' punchLC is raised when a point lies beyond the outside radius at its angle plus
		' dAddendumFactor × addendum, or when the lookup throws; that point is still copied before
		' the loop ends.
		For i As Int16 = 0 To midpoint.Length - 1 - iLeastValueIndex - intMidPointAdjust Step 2
			Try
				Dim dblLengthToPoint As Double = Math.Sqrt(midpoint(i + iLeastValueIndex) ^ 2 + midpoint(i + iLeastValueIndex + 1) ^ 2)
				Dim dblMaxRadius As Double = GetMaxRadiusAtAngle(midpoint(i + iLeastValueIndex), midpoint(i + iLeastValueIndex + 1), dAddendumFactor)
				dblMaxRadius += dAddendumFactor * dblAddendum
				If dblLengthToPoint > dblMaxRadius Then
					punchLC = True
				End If
			Catch ex As Exception
				punchLC = True
			End Try

			' The array grows one point per pass; adjustPoint is the slot for the next X.
			If arrLength.Length = 1 Then
				ReDim Preserve arrLength(1)
			Else
				ReDim Preserve arrLength(arrLength.Length + 1)
			End If
			arrLength(adjustPoint) = midpoint(i + iLeastValueIndex)
			arrLength(adjustPoint + 1) = midpoint(i + iLeastValueIndex + 1)

			'Transfer the fillet so rotation will be correct.
			If arrLength.Length = 4 Then
				' Right after the second profile point a root fillet is put in front. g is the
				' centre of the previous tooth space; stepping one dedendum back along its angle
				' gives the root point (xb, yb), and (xc, yc) lies 0.1 away at right angles to
				' that step.
				Dim g() As Double = New Double(2) {}
				g = GetXYAng_CenterToothSpace(iTooth - 1)

				Dim xb As Double = g(0) - Math.Cos(g(2)) * dblDedendum
				Dim yb As Double = g(1) + Math.Sin(g(2)) * dblDedendum

				Dim xc As Double = xb + Math.Sin(g(2)) * 0.1
				Dim yc As Double = yb + Math.Cos(g(2)) * 0.1
				Dim xint As Double
				Dim yint As Double
				' The fillet corner is where the first profile segment meets the line through the
				' root point.
				GetIntersection(arrLength(0), arrLength(1), arrLength(2), arrLength(3), xc, yc, xb, yb, xint, yint)

				' Resulting layout: slots 0–1 the root point, 2–15 fillet points 1 to 7, 16–17 the
				' second profile point; the first profile point, moved to 14–15, is overwritten by
				' the last fillet point. adjustPoint then rises by 14 and 2, so the next point
				' goes to slot 18.
				ReDim Preserve arrLength(17)
				arrLength(17) = arrLength(3)
				arrLength(16) = arrLength(2)
				arrLength(15) = arrLength(1)
				arrLength(14) = arrLength(0)
				arrLength(0) = xb
				arrLength(1) = yb

				Dim a() As Double = GetFullFilletPoints(xb, yb, xint, yint, arrLength(14), arrLength(15), 7, iTooth)
				For xx As Int16 = 1 To 7
					arrLength(xx * 2) = a(xx * 2)
					arrLength(xx * 2 + 1) = a(xx * 2 + 1)
				Next

				' Keeps the next write past the 18 slots laid out above.
				adjustPoint += 14
			End If

			If punchLC Then
				Exit For
			End If
			adjustPoint += 2
		Next

		Return arrLength
	End Function

	''' <summary>
	''' True when the segment crosses a tested segment of the cached outside curve, per
	''' CheckIntersection; with Recalc False the result depends on the adder of the last rebuild.
	''' </summary>
	Private Function CheckForLineCrossingOutsideCurve(myLine1 As LineCI) As Boolean
		Dim c As Boolean
		Dim xint As Double
		Dim yint As Double
		Dim PitchArray() As Double = GetMajorCurve(720, False, 0)
		' With 721 points x runs 0 to 717, testing segments up to the one ending at point 718.
		For x As Int16 = 0 To CShort(PitchArray.Length / 2 - 4)
			Dim myline2 As New LineCI
			myline2.Xs = PitchArray(x * 2)
			myline2.Ys = PitchArray(x * 2 + 1)
			myline2.Xe = PitchArray((x + 1) * 2)
			myline2.Ye = PitchArray((x + 1) * 2 + 1)
			GetIntersection(myLine1.Xs, myLine1.Ys, myLine1.Xe, myLine1.Ye,
									myline2.Xs, myline2.Ys, myline2.Xe, myline2.Ye, xint, yint)
			CheckIntersection(myLine1.Xs, myLine1.Ys, myLine1.Xe, myLine1.Ye,
									myline2.Xs, myline2.Ys, myline2.Xe, myline2.Ye, xint, yint, c)
			If c = True Then
				Return True
			End If

		Next

		Return False
	End Function
	''' <summary>
	''' Fits an arc tangent to the legs that meet at corner (xc, yc) and run toward (x1, y1) and
	''' (x2, y2), returning intPoints + 1 points; intPoints here is the segment count, not the class
	''' sample count. The tangent points sit the shorter leg's length g from the corner, giving
	''' radius g·tan(e/2) and a centre g / cos(e/2) out along the bisector. Example: legs at 90°
	''' with g = 0.1 give radius 0.1 and a centre 0.1414 from the corner.
	''' </summary>
	Public Function GetFullFilletPoints(x1 As Double, y1 As Double, xc As Double, yc As Double, x2 As Double, y2 As Double, intPoints As Int16, iTooth As Int16) As Double()
		Dim arrAngles(intPoints * 2 + 1) As Double
		Dim a, b As Double
		a = CalculateLineLength(xc, yc, x1, y1)
		b = CalculateLineLength(xc, yc, x2, y2)

		Dim c As Double = GetLineAngleRev1Rads(xc, yc, x1, y1)
		Dim d As Double = GetLineAngleRev1Rads(xc, yc, x2, y2)
		Dim e As Double = c - d
		Dim f As Double
		' f, π minus the angle between the legs, is the arc's sweep; it is wrapped once if above
		' 2π.
		f = Math.PI - (c - d)
		If f > Math.PI * 2 Then
			f -= Math.PI * 2
		End If

		Dim g As Double = LesserValue(a, b)

		Dim blg As Double = g / Math.Cos(e / 2)
		Dim newx As Double = xc + blg * Math.Cos(e / 2 + d)
		Dim newy As Double = yc + blg * Math.Sin(e / 2 + d)

		Dim r As Double = blg * Math.Cos(f / 2)

		Dim sx As Double
		Dim sy As Double

		' t1 points from the centre to the first tangent point; stepping f / intPoints puts points
		' 0 and intPoints on the two tangent points.
		For i As Int16 = 0 To intPoints
			Dim t1 As Double = d + e / 2 - Math.PI - f / 2
			Dim t2 As Double = t1 + f * (i / intPoints)


			sx = newx + r * Math.Cos(t2)
			sy = newy + r * Math.Sin(t2)
			arrAngles(i * 2) = sx
			arrAngles(i * 2 + 1) = sy
		Next
		Return arrAngles
	End Function
	''' <summary>
	''' Direction from (x1, Y1) to (x2, Y2) in [0, 2π), from Atan plus a quadrant correction.
	''' Example: dx = −1, dy = 1 gives π − π/4 = 3π/4. Axis directions return exact values; equal
	''' points give 3π/2, because dx is 0 and dy is not positive.
	''' </summary>
	Public Function GetLineAngleRev1Rads(x1 As Double, Y1 As Double, x2 As Double, Y2 As Double) As Double
		Dim dx As Double = x2 - x1
		Dim dy As Double = Y2 - Y1

		Dim angle As Double
		If dx <> 0 And dy <> 0 Then
			angle = Math.Atan(dy / dx)
			If dx > 0 And dy > 0 Then
				Return angle
			ElseIf dx < 0 And dy > 0 Then
				Return Math.PI + angle
			ElseIf dx < 0 And dy < 0 Then
				Return Math.PI + angle
			ElseIf dx > 0 And dy < 0 Then
				Return Math.PI * 2 + angle
			End If
		Else
			If dx = 0 Then
				If dy > 0 Then
					Return Math.PI / 2
				Else
					Return Math.PI + Math.PI / 2
				End If
			ElseIf dy = 0 Then
				If dx > 0 Then
					Return 0
				Else
					Return Math.PI
				End If
			End If
		End If

		Return 0
	End Function

	''' <summary>
	''' Traces the trailing flank like GetSplineLeading, but with the rack flank on the other side
	''' of the tooth. It keeps points from the first step that crosses the outside curve onward,
	''' averages them, copies them up to the one nearest the centre, and appends a seven-segment
	''' fillet toward the root of tooth space iTooth. Returns Nothing when fewer than three envelope
	''' points survive.
	''' </summary>
	Public Function GetSplineTrailing(iTooth As Int16, dAddendumFactor As Double) As Double()
		Dim arrSplineTrailing(1) As Double
		Dim colLine As New Collection
		Dim IntersectionFound As Boolean
		Dim Xcl As Double, Ycl As Double
		Dim Point1 As System.Drawing.PointF
		Dim Point2 As System.Drawing.PointF
		Dim colPoint As Collection
		Dim FirstFound As Boolean
		Dim PointA As PointF
		Dim arrMidPoint() As Double
		Dim dblLeastValuePositiveSlope As Double
		Dim iLeastValueIndex As Int16
		Dim intMidPointAdjust As Int16 = 0

		If intLobes = 2 Then
			For i As Int16 = 0 To intPoints
				Dim myLine3 As New LineCI
				GetRackTrailing(i, iTooth, myLine3, dAddendumFactor)
				colLine.Add(myLine3)
			Next
		Else
			For i As Int16 = 0 To intPoints + 0
				Dim myLine3 As New LineCI
				GetRackTrailing(i, iTooth, myLine3, dAddendumFactor)
				colLine.Add(myLine3)
			Next

			' For a one-lobe tooth past the count, 11 extra lines measured from the curve start
			' carry the envelope across the closing point; sample 0's running length is reset to 0
			' first.
			If iTooth >= intNumberOfTeeth + 1 Then

				m_dblLengthSoFar(0) = 0

				For i As Int16 = 0 To 10
					Dim myLine3 As New LineCI
					GetRackTrailingSingleLobeLastTooth(i, iTooth, myLine3, dAddendumFactor)
					colLine.Add(myLine3)
				Next
			End If
		End If

		Point1 = New System.Drawing.PointF(0, 0)
		Point2 = New System.Drawing.PointF(0, 0)

		colPoint = New Collection

		'Adjust the spline to correct for slope and backlash, find the intersection of tangent lines.
		For i As Int16 = 0 To colLine.Count - 2
			Dim myLine1 As LineCI = colLine(i + 1)
			Dim myLine2 As LineCI = colLine(i + 2)
			GetIntersection(myLine1.Xs, myLine1.Ys, myLine1.Xe, myLine1.Ye,
							myLine2.Xs, myLine2.Ys, myLine2.Xe, myLine2.Ye, Xcl, Ycl)
			CheckIntersection(myLine1.Xs, myLine1.Ys, myLine1.Xe, myLine1.Ye,
							myLine2.Xs, myLine2.Ys, myLine2.Xe, myLine2.Ye, Xcl, Ycl, IntersectionFound)
			If IntersectionFound Then
				Point2.X = Xcl
				Point2.Y = Ycl
				colPoint.Add(Point2)
			End If
		Next

		' PointA trails one point behind; while it is still the default (0, 0) no crossing test
		' runs, so the first point only seeds it.
		FirstFound = False

		For Each Point1 In colPoint
			'Distinct.
			If PointA <> Nothing And FirstFound = False Then
				Dim myLine1 As New LineCI
				myLine1.Xs = PointA.X
				myLine1.Ys = PointA.Y
				myLine1.Xe = Point1.X
				myLine1.Ye = Point1.Y
				FirstFound = CheckForLineCrossingOutsideCurve(myLine1)
			End If
			' The first stored point is PointA, the one before the crossing; slots 0 and 1 are
			' reused for it because the array starts with one empty point.
			If FirstFound Then
				If arrSplineTrailing(0) = 0 Then
					ReDim Preserve arrSplineTrailing(1)
					arrSplineTrailing(arrSplineTrailing.Length - 2) = PointA.X
					arrSplineTrailing(arrSplineTrailing.Length - 1) = PointA.Y
				End If
				ReDim Preserve arrSplineTrailing(arrSplineTrailing.Length + 1)
				arrSplineTrailing(arrSplineTrailing.Length - 2) = Point1.X
				arrSplineTrailing(arrSplineTrailing.Length - 1) = Point1.Y
			Else
				PointA = Point1
			End If
		Next

		If arrSplineTrailing.Length < 6 Then
			Return Nothing
		End If

		' n points give n − 1 averages; unlike the leading flank, no end point is carried over.
		ReDim arrMidPoint(arrSplineTrailing.Length - 3)
		For i As Int16 = 0 To arrSplineTrailing.Length - 3 Step 2
			arrMidPoint(i) = (arrSplineTrailing(i) + arrSplineTrailing(i + 2)) / 2
			arrMidPoint(i + 1) = (arrSplineTrailing(i + 1) + arrSplineTrailing(i + 3)) / 2
		Next

		dblLeastValuePositiveSlope = Math.Sqrt(arrMidPoint(0) ^ 2 + arrMidPoint(1) ^ 2)


		For i As Int16 = 0 To arrMidPoint.Length - 2 Step 2
			If Math.Sqrt(arrMidPoint(i) ^ 2 + arrMidPoint(i + 1) ^ 2) < Math.Abs(dblLeastValuePositiveSlope) Then
				dblLeastValuePositiveSlope = Math.Sqrt(arrMidPoint(i) ^ 2 + arrMidPoint(i + 1) ^ 2)
				iLeastValueIndex = i
			End If
		Next


		Dim arrLength(0) As Double
		Dim intLCIntersection As Int16
		Dim intPointsForArray As Int16 = 0
		' Points from slot 0 up to the nearest-to-centre slot are copied. One whose radius exceeds
		' twice the outside radius at its angle plus twice dAddendumFactor × addendum is skipped
		' rather than ending the run, and lookup exceptions also just skip it.
		For i As Int16 = 0 To CShort(iLeastValueIndex + intMidPointAdjust - 0) Step 2
			Dim dblLength As Double
			Dim dblMaxLength As Double
			Try
				dblLength = Math.Sqrt(arrMidPoint(i + 0) ^ 2 + arrMidPoint(i + 1) ^ 2)
				dblMaxLength = GetMaxRadiusAtAngle(arrMidPoint(i + 0), arrMidPoint(i + 1), dAddendumFactor)

				dblMaxLength = dblMaxLength * 2 + dAddendumFactor * dblAddendum * 2
				If dblLength > dblMaxLength Then
					intLCIntersection = 9
				Else
					Try
						If arrLength.Length = 1 Then
							ReDim Preserve arrLength(1)
						Else
							ReDim Preserve arrLength(arrLength.Length + 1)
						End If

						Try
							arrLength(intPointsForArray) = arrMidPoint(i)
							arrLength(intPointsForArray + 1) = arrMidPoint(i + 1)
						Catch ex As Exception
						End Try
						intPointsForArray += 2
					Catch ex As Exception
					End Try

				End If
			Catch ex As Exception
			End Try
		Next

		' The fillet is anchored at the centre of tooth space iTooth; the intersection below needs
		' at least two copied points.
		Dim arrinfo(2) As Double
		arrinfo = GetXYAng_CenterToothSpace(iTooth)

		Dim xb As Double = arrinfo(0) - Math.Cos(arrinfo(2)) * dblDedendum
		Dim yb As Double = arrinfo(1) + Math.Sin(arrinfo(2)) * dblDedendum
		' The helper line runs 0.1 from the root point in direction (sin(θ + 3), cos(θ + 3)) with
		' θ = arrinfo(2); its crossing with the last profile segment is the fillet corner.
		Dim xc As Double = xb + Math.Sin(arrinfo(2) + 3) * 0.1
		Dim yc As Double = yb + Math.Cos(arrinfo(2) + 3) * 0.1
		Dim xint As Double
		Dim yint As Double
		GetIntersection(arrLength(arrLength.Length - 4), arrLength(arrLength.Length - 3),
						arrLength(arrLength.Length - 2), arrLength(arrLength.Length - 1),
						xc, yc, xb, yb, xint, yint)

		Dim arrPartialFillet() As Double
		arrPartialFillet = GetFullFilletPoints(arrLength(arrLength.Length - 2), arrLength(arrLength.Length - 1),
										xint, yint, xb, yb, 7, iTooth)

		' All eight fillet points, 0 to 7, are appended after the profile.
		For i As Int16 = 0 To 7
			ReDim Preserve arrLength(arrLength.Length + 1)
			arrLength(arrLength.Length - 2) = arrPartialFillet(i * 2)
			arrLength(arrLength.Length - 1) = arrPartialFillet(i * 2 + 1)
		Next

		Return arrLength
	End Function

	''' <summary>
	''' Places one flank of the rack tooth for tooth intTooth in the frame of sample myPoint. a1 is
	''' the arc distance from the sample to the tooth position; a2 shifts a quarter pitch back and a
	''' quarter backlash forward. The line runs from addendum × (1 + factor) outside the pitch line
	''' to one addendum inside, leaning by the pressure angle.
	''' </summary>
	Private Sub GetRackLeading(myPoint As Int16, intTooth As Int16, ByRef myLine As LineCI, dAddendumFactor As Double)

		Dim a1 As Double = intTooth * dblCirclePitch - m_dblLengthSoFar(myPoint)

		Dim a2 As Double = a1 - dblCirclePitch / 4 + dblBacklash / 4
		' Example: pitch 0.3142, a1 = 0, 20°, addendum 0.1, factor 0 give a2 = −0.0785 and a line
		' from (0.1, −0.0421) to (−0.1, −0.1149) before rotation.
		Dim x As Double = dblAddendum * (1 + dAddendumFactor)
		Dim y As Double = a2 + Math.Tan(dblPressureAngle * (Math.PI / 180)) * dblAddendum * (1 + dAddendumFactor)
		RotateAboutCenter(x, y, dblX(myPoint), dblY(myPoint), Me(myPoint))
		myLine.Xs = x
		myLine.Ys = y

		x = -dblAddendum
		y = a2 - Math.Tan(dblPressureAngle * (Math.PI / 180)) * dblAddendum
		RotateAboutCenter(x, y, dblX(myPoint), dblY(myPoint), Me(myPoint))
		myLine.Xe = x
		myLine.Ye = y


	End Sub

	''' <summary>
	''' Trailing rack line for the extra samples after the last tooth of a one-lobe gear; the offset
	''' is the running length itself, growing from 0 at sample 0, not tooth position minus it.
	''' </summary>
	Private Sub GetRackTrailingSingleLobeLastTooth(myPoint As Int16, intTooth As Int16, ByRef myLine As LineCI, dAddendumFactor As Double)

		Dim a1 As Double = m_dblLengthSoFar(myPoint)
		Dim a2 As Double = a1 + dblCirclePitch / 4 - dblBacklash / 4
		Dim x As Double = dblAddendum * (1 + dAddendumFactor)

		Dim y As Double = a2 - Math.Tan(dblPressureAngle * (Math.PI / 180)) * dblAddendum * (1 + dAddendumFactor)
		RotateAboutCenter(x, y, dblX(myPoint), dblY(myPoint), Me(myPoint))
		myLine.Xs = x
		myLine.Ys = y
		x = -dblAddendum
		y = a2 + Math.Tan(dblPressureAngle * (Math.PI / 180)) * dblAddendum
		RotateAboutCenter(x, y, dblX(myPoint), dblY(myPoint), Me(myPoint))
		myLine.Xe = x
		myLine.Ye = y
		If intTooth = intNumberOfTeeth And myPoint = 10 Then
			Dim a As Int16 = 0
		End If
	End Sub


	''' <summary>
	''' Counterpart of GetRackLeading: a quarter pitch forward, backlash taken off the other way and
	''' the lean reversed.
	''' </summary>
	Private Sub GetRackTrailing(myPoint As Int16, intTooth As Int16, ByRef myLine As LineCI, dAddendumFactor As Double)
		Dim a1 As Double
		' An index past the length table is folded back: the distance is the tooth position plus
		' the full length plus the length from sample last − (myPoint − table length) to the end.
		If myPoint >= m_dblLengthSoFar.Length Then
			Dim adder As Double = m_dblLengthSoFar(m_dblLengthSoFar.Length - 1) -
								 m_dblLengthSoFar(m_dblLengthSoFar.Length - (myPoint - m_dblLengthSoFar.Length) - 1)
			a1 = intTooth * dblCirclePitch + m_dblLengthSoFar(m_dblLengthSoFar.Length - 1) + adder
		Else
			a1 = intTooth * dblCirclePitch - m_dblLengthSoFar(myPoint)
		End If

		Dim a2 As Double = a1 + dblCirclePitch / 4 - dblBacklash / 4
		Dim x As Double = dblAddendum * (1 + dAddendumFactor)

		Dim y As Double = a2 - Math.Tan(dblPressureAngle * (Math.PI / 180)) * dblAddendum * (1 + dAddendumFactor)
		RotateAboutCenter(x, y, dblX(myPoint), dblY(myPoint), Me(myPoint))
		myLine.Xs = x
		myLine.Ys = y
		x = -dblAddendum
		y = a2 + Math.Tan(dblPressureAngle * (Math.PI / 180)) * dblAddendum
		RotateAboutCenter(x, y, dblX(myPoint), dblY(myPoint), Me(myPoint))
		myLine.Xe = x
		myLine.Ye = y
		If intTooth = intNumberOfTeeth And myPoint = 720 Then
			Dim a As Int16 = 0
		End If
	End Sub


	''' <summary>
	''' x' = sin θ·x + cos θ·y, y' = cos θ·x − sin θ·y, then shifted by (cx, cy). The determinant is
	''' −1, so it mirrors as well as rotates; at θ = π/2, sample 0's angle, (x, y) becomes (x, −y).
	''' </summary>
	Private Sub RotateAboutCenter(ByRef x As Double, ByRef y As Double, cx As Double, cy As Double, AngleRAD As Double)
		Dim dblnewcx As Double
		Dim dblnewcy As Double

		dblnewcx = Math.Sin(AngleRAD) * x + Math.Cos(AngleRAD) * y
		dblnewcy = -Math.Sin(AngleRAD) * y + Math.Cos(AngleRAD) * x
		x = dblnewcx + cx
		y = dblnewcy + cy
	End Sub
	''' <summary>
	''' Samples the curve at intPoints + 1 equal angle steps, fills X, Y, running length and tangent
	''' angle, then sets circular pitch to total length / tooth count. The pitch comes last because
	''' GetPitchLength reads the final running length; reading intNumberOfTeeth there can also
	''' coerce the count.
	''' </summary>
	Public Sub CalculateXY()

		Dim R1 As Double
		Dim dblCriticalAngle2 As Double
		Dim dblCriticalAngle22 As Double
		Dim r As Double = dblA
		Dim a As Double = dblB

		Dim AngleStep As Double = intPoints

		For i As Double = 0 To AngleStep

			' Radius n·A·B / (A + B − (A − B)·cos(nθ)) scaled by 2 / n. θ = 0 gives X = A for
			' either lobe count; one lobe at 180° gives X = −B, so A = 2, B = 1 spans 2 to −1.
			Dim myAngleRAD As Double = i / intPoints * 360 * (Math.PI / 180)
			R1 = intLobes * r * a / (r + a - (r - a) * Math.Cos(intLobes * myAngleRAD))

			' The negated sine makes increasing angle run clockwise in X, Y.
			dblX(i) = R1 * Math.Cos(myAngleRAD) * 2 / intLobes
			dblY(i) = R1 * -Math.Sin(myAngleRAD) * 2 / intLobes


			' End tangents are fixed at π/2. Each interior tangent is set one step late, once the
			' next sample exists, as the mean of 360° minus the directions of the chords either
			' side, converted to radians.
			If i = 0 Then
				Me(i) = Math.PI / 2
			End If

			If i > 0 Then
				dblLengthSoFar(i) = dblLengthSoFar(i - 1) + CalculateLineLength(dblX(i - 1), dblY(i - 1), dblX(i), dblY(i))
			End If
			If i > 1 Then
				dblCriticalAngle2 = 360 - CalculateLineAngle(dblX(i - 2), dblY(i - 2), dblX(i - 1), dblY(i - 1))
				dblCriticalAngle22 = 360 - CalculateLineAngle(dblX(i - 1), dblY(i - 1), dblX(i + 0), dblY(i + 0))

				Me(i - 1) = ((dblCriticalAngle2 + dblCriticalAngle22) / 2 + 0) * (Math.PI / 180)
			End If

			If i = intPoints Then
				Me(i) = Math.PI / 2
			End If

		Next


		'Had to move this reference down here.
		dblCirclePitch = GetPitchLength() / intNumberOfTeeth

	End Sub

	''' <summary>
	''' Estimates how far the outside curve reaches along the ray from the origin through (X, Y).
	''' The ray's angle in degrees picks a sample, at 2 per degree for 720 samples, so 45° picks
	''' sample 90; its radius is extended by addendum × (1 + factor) over the cosine between the
	''' sample normal and the ray.
	''' </summary>
	Private Function GetMaxRadiusAtAngle(X As Double, Y As Double, dblAddendumFactor As Double) As Double
		Dim dblAngleOfCutterTeeth As Double = GetLineAngle(0, 0, X, Y)
		Dim intPointsPerDegree As Int16 = intPoints / 360
		Dim index As Int16 = dblAngleOfCutterTeeth * intPointsPerDegree
		If index < 0 Then
			index = intPoints + index
		End If

		Dim dblMaxRadius As Double
		' An out-of-range index leaves the radius 0, but the angle lookup below sits outside this
		' Try, so the shown callers' own Try blocks catch that case.
		Try
			dblMaxRadius = Math.Sqrt(dblX(index) ^ 2 + dblY(index) ^ 2)
		Catch ex As Exception
		End Try

		' When cos(Me(index) − π/2) is exactly 0 the plain offset is added.
		If Math.Cos(Me(index) - Math.PI / 2) = 0 Then
			dblMaxRadius += dblAddendum * (1 + dblAddendumFactor)
		Else
			Dim addend As Double = Math.Abs(dblAddendum * (1 + dblAddendumFactor) / Math.Cos(Me(index) - Math.PI / 2 -
																								dblAngleOfCutterTeeth * (Math.PI / 180)))
			dblMaxRadius += addend
		End If


		Return dblMaxRadius
	End Function

	''' <summary>
	''' Total chord length of the pitch curve, valid only after CalculateXY.
	''' </summary>
	Public Function GetPitchLength() As Double
		Return m_dblLengthSoFar(intPoints)
	End Function


	<Browsable(False)> _
	Public Property dblCoefficientAddendum() As Double
		Get
			Return m_dblCoefficientAddendum
		End Get

		Set(ByVal Value As Double)
			m_dblCoefficientAddendum = Value
			Recalculate()
		End Set
	End Property

	<Browsable(False)> _
	Public Property dblCoefficientClearance() As Double
		Get
			Return m_dblCoefficientClearance
		End Get

		Set(ByVal Value As Double)
			m_dblCoefficientClearance = Value
			Recalculate()
		End Set
	End Property

	<Browsable(False)> _
	Public Property dblAddendum() As Double
		Get
			' Coefficient / diametral pitch × Inch; the setter discards its value, so the addendum
			' changes only through the coefficient or the pitch.
			Return dblCoefficientAddendum / dblDiametralPitch * Inch
		End Get
		Set(ByVal Value As Double)

		End Set
	End Property

	<Browsable(False)> _
	Public Property dblBacklash() As Double
		Get
			Return m_dblBacklash
		End Get

		Set(ByVal Value As Double)
			' A locked part keeps its backlash, yet Recalculate still runs.
			If blnLocked = False Then
				m_dblBacklash = Value
			End If
			Recalculate()
		End Set
	End Property
	<PropertyOrder(65)> _
	<Category("g Tooth Form")> _
	<Description("Backlash (transverse) is the thinning (or thickening if a negative value) of the tooth profile after any modification to the tooth form.")> _
	Public Property Backlash() As String
		Get

			Return Format(dblBacklash, strDecimals & LengthUnits)
		End Get

		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractLinearValue(Value, result, 4, LengthUnits, IsCorrectFormat)
			If IsCorrectFormat = True Then
				' IsDirty is raised before the lock check inside dblBacklash.
				If dblBacklash <> result Then
					IsDirty = True
				End If

				dblBacklash = result
			End If
		End Set
	End Property
	<Browsable(False)> _
	Public ReadOnly Property dblDedendum() As Double
		Get
			' (addendum + clearance coefficient) / DP × Inch; defaults at pitch 10 give 0.1335 ×
			' Inch.
			Return (dblCoefficientAddendum + dblCoefficientClearance) / dblDiametralPitch * Inch
		End Get
	End Property
	<Browsable(False)> _
	Public ReadOnly Property dblPitchDiameter() As Double
		Get
			Return dblA * 2.0#
		End Get
	End Property
	<PropertyOrder(113)> _
	<Category("a Standard")> _
	<Description("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the addendum before any modification.")> _
	Public Property Coefficient_Addendum() As String
		Get
			Return Format(dblCoefficientAddendum, strDecimals)
		End Get

		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractSimpleValue(Value, result, 6, IsCorrectFormat)
			If IsCorrectFormat = True Then
				' Bounds are exclusive, so 0.2 and 2 are refused with a message; the
				' dblCoefficientAddendum setter already recalculates, so geometry is rebuilt
				' twice.
				If result > 0.2 And result < 2 Then
					dblCoefficientAddendum = result
					Recalculate()
				Else
					MessageBox.Show("The value must be between 0.2 and 2", "GearTrax", MessageBoxButtons.OK)
				End If

			End If
		End Set
	End Property
	<PropertyOrder(113)> _
	<Category("a Standard")> _
   <Description("Clearance Coefficient is a constant that is divided by the diametral pitch to determine the additional length of the dedendum (plus the addendum) before any modification.")> _
	Public Property Coefficient_Clearance() As String
		Get
			Return Format(dblCoefficientClearance, strDecimals)
		End Get

		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractSimpleValue(Value, result, 6, IsCorrectFormat)
			If IsCorrectFormat = True Then
				' Here both bounds are inclusive.
				If result >= 0.1 And result <= 0.5 Then
					dblCoefficientClearance = result
					Recalculate()
				Else
					MessageBox.Show("The value must be between 0.1 and 0.5", "GearTrax", MessageBoxButtons.OK)
				End If

			End If
		End Set
	End Property
	''' <summary>
	''' Read-only in the grid because CalculateXY derives the pitch from curve length and tooth
	''' count.
	''' </summary>
	<PropertyOrder(101)> _
	<Category("c Pitch")> _
   <Description("Diametral Pitch is the ratio of the number of teeth to the number of inches in the pitch diameter. There is a fixed relation between Diametral pitch (DP) and Circular pitch (CP), namely CP = n/DP.")> _
	Public ReadOnly Property Pitch_Diametral() As String
		Get
			Return Format(dblDiametralPitch, strDecimals & "0")
		End Get
	End Property
	<PropertyOrder(101)> _
	<Category("c Pitch")> _
   <Description("")> _
	Public ReadOnly Property Pitch_Circular() As String
		Get
			Return Format(dblCirclePitch, strDecimals & "0")
		End Get
	End Property
	<PropertyOrder(101)> _
	<Category("c Pitch")> _
   <Description("")> _
	Public ReadOnly Property Pitch_Length_of_Curve() As String
		Get
			Return Format(GetPitchLength, strDecimals)
		End Get
	End Property

	<PropertyOrder(101)> _
	<Category("c Pitch")> _
  <Description("Diametral Pitch is the ratio of the number of teeth to the number of inches in the pitch diameter. There is a fixed relation between Diametral pitch (DP) and Circular pitch (CP), namely CP = n/DP.")> _
	Public ReadOnly Property Module_ As String
		Get
			Return Format(dblModule, strDecimals & "0")
		End Get
	End Property

	<Category("f Pressure Angles")> _
 <Description("Pressure Angle is the angle between a tooth profile and the radial line at its pitch point. In involute teeth, pressure angle is often described also as the angle between the line of action and the line tangent to the pitch circle. Standard pressure angles are established in connection with standard gear-tooth proportions.")> _
	Public Property Pressure_Angle() As String
		Get
			Return Format(dblPressureAngle, strAnglePlaces & Angle_Units)
		End Get
		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractDegreeValue(Value, result, 4, IsCorrectFormat)
			' Out-of-range angles are later dropped silently by the dblPressureAngle setter.
			If IsCorrectFormat = True Then
				dblPressureAngle = result
			End If
		End Set
	End Property
	<PropertyOrder(113)> _
	<Category("a Standard")> _
  <Description("")> _
	Public Property Thickness() As String
		Get
			Return Format(dblThickness, strDecimals & LengthUnits)
		End Get
		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractLinearValue(Value, result, 5, LengthUnits, IsCorrectFormat)
			If IsCorrectFormat = True Then
				' Thickness only sets drawing offsets and extrude depths, so nothing is
				' recalculated.
				dblThickness = result
			End If
		End Set
	End Property

	<PropertyOrder(113)> _
	<Category("a Standard")> _
  <Description("")> _
	Public Property Major_Radius() As String
		Get
			Return Format(dblA, strDecimals & LengthUnits)
		End Get
		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractLinearValue(Value, result, 5, LengthUnits, IsCorrectFormat)
			If IsCorrectFormat = True Then
				dblA = result
				Recalculate()
			End If
		End Set
	End Property

	<PropertyOrder(113)> _
	<Category("a Standard")> _
	<Description("")> _
	Public Property Minor_Radius() As String
		Get
			Return Format(dblB, strDecimals & LengthUnits)
		End Get
		Set(ByVal Value As String)
			Dim result As Double
			Dim IsCorrectFormat As Boolean
			ExtractLinearValue(Value, result, 5, LengthUnits, IsCorrectFormat)
			If IsCorrectFormat = True Then
				dblB = result
				Recalculate()
			End If
		End Set
	End Property

	''' <summary>
	''' A or B plus one addendum.
	''' </summary>
	<PropertyOrder(113)> _
	<Category("a Standard")> _
   <Description("")> _
	Public ReadOnly Property Major_Outside_Radius() As String
		Get
			Return Format(dblA + dblAddendum, strDecimals & LengthUnits)
		End Get
	End Property

	<PropertyOrder(113)> _
<Category("a Standard")> _
<Description("")> _
	Public ReadOnly Property Minor_Outside_Radius() As String
		Get
			Return Format(dblB + dblAddendum, strDecimals & LengthUnits)
		End Get
	End Property

	<PropertyOrder(80)> _
	<Category("e Gear Geometry Data")> _
   <Description("Defines the number of teeth for this component.")> _
	Public Property Number_of_teeth() As Int32
		Get
			Return intNumberOfTeeth
		End Get

		Set(ByVal Value As Int32)
			' Values of 2100 or more stop here; the intNumberOfTeeth setter further drops 500 or
			' more and rule breakers.
			If Value < 2100 Then
				intNumberOfTeeth = Value
				Recalculate()
			End If
		End Set
	End Property
	<PropertyOrder(312)> _
	<Category("b Part Modeling")> _
  <Description("")> _
	Public Property Create_in_CAD() As EllipticalCreation
		Get
			Return m_enmCreate
		End Get

		Set(ByVal value As EllipticalCreation)
			m_enmCreate = value
		End Set
	End Property
	''' <summary>
	''' Builds the CAD feature set: a base extrude of the outside curve and bore, a cut extrude of
	''' the tooth-space profile, a mirror step and a construction sketch of the pitch curve. Both
	''' extrudes run half the thickness each way from the front plane.
	''' </summary>
	Public ReadOnly Property PartCAD(myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
		Get
			Dim Angle As Single = 360
			Dim myCAD As New PartFeaturesALL
			myCAD.Units = Inch
			myCAD.PartName = strName

			With myCAD
				Dim myline1 As New LineCI
				.Pattern.Plane = PartFeaturesALL.PlanesCI.Front


				' colBaseEntities rebuilds the outside curve with no adder before the teeth sketch
				' rebuilds it with 0.2 and resets it.
				.SketchExtrudeBase.SketchCI.Entities = colBaseEntities
				.SketchExtrudeBase.SketchCI.SketchName = "BaseSketch"
				.SketchExtrudeBase.IsCut = False
				.SketchExtrudeBase.Depth1 = dblThickness / 2
				.SketchExtrudeBase.Depth2 = dblThickness / 2
				.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
				.SketchExtrudeBase.intSideSE = 1
				.SketchExtrudeBase.Name = Name_Component

				' Two lobes cut a quarter and mirror it about the top and right planes; one lobe
				' cuts a half and mirrors it about the top plane only.
				If intLobes = 2 Then
					.SketchExtrudeTooth.SketchCI.Entities = colTeethEntities2Lobes(blnForDXF)
				Else
					.SketchExtrudeTooth.SketchCI.Entities = colTeethEntities1Lobe(blnForDXF)
				End If

				.SketchExtrudeTooth.SketchCI.SketchName = "TeethCutSketch"
				.SketchExtrudeTooth.Name = "TeethCutExtrude"
				.SketchExtrudeTooth.Depth1 = dblThickness / 2
				.SketchExtrudeTooth.Depth2 = dblThickness / 2
				.SketchExtrudeTooth.IsCut = True
				.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
				.SketchExtrudeTooth.IsCut = True
				If intLobes = 2 Then


					.MirrorDouble.blnDoublePattern = True
					.MirrorDouble.Plane1 = PartFeaturesALL.PlanesCI.Top
					.MirrorDouble.Plane2 = PartFeaturesALL.PlanesCI.Right

					.MirrorDouble.blnCreate = True


				Else
					.MirrorDouble.blnDoublePattern = False
					.MirrorDouble.Plane1 = PartFeaturesALL.PlanesCI.Top


					.MirrorDouble.blnCreate = True

				End If


				'------------------------------------------------
				'   Auxiliary Sketch.
				'-----------------------------------------------
				.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
				.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
				.AuxiliarySketch.Depth1 = 0.0#
				.AuxiliarySketch.Depth2 = 0.0#
				.AuxiliarySketch.SketchCI.SketchName = "PitchCurveSketch"
			End With
			' Reading this property also moves the shared second assembly position to A + B along
			' X.
			objAPElliptical2.dblX = dblA + dblB


			Return myCAD

		End Get
	End Property

	<Browsable(False)> _
	Public ReadOnly Property colMinorandBoreEntities As Collection
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Builds the closed tooth-space cut profile for one quadrant of a two-lobe gear. Trailing
	''' flank i is joined to leading flank i + 1, e.g. 15 to 21 for 30 teeth, and a final trailing
	''' flank ends the run. For CAD, lines link the splines and a path through (0, A) along y = A
	''' closes the region; for DXF the lines are left out and bore and outside curve added.
	''' </summary>
	Public Property colTeethEntities2Lobes(ByVal blnForDXF As Boolean) As Collection
		Get
			Dim Inch2 As Single = Inch
			Dim colEntities As New Collection
			Dim Line1 As New LineCI
			Dim Spline1 As SplineCI
			Dim x, y As Double
			Dim x4 As Double
			Dim y4 As Double
			Dim StartX As Double
			Dim StartY As Double
			Dim Count2 As Int16 = 0

			' Enlarging the cached outside curve moves the trimming boundary outward, so these
			' flanks run further than Recalculate's.
			GetMajorCurve(720, True, 20.0 / 100)
			For intTooth As Int16 = intNumberOfTeeth / 2 To intNumberOfTeeth / 2 + (intNumberOfTeeth - 2) / 4 - 1
				Dim aP1() As Double = GetSplineTrailing(intTooth, 0.25)
				Dim aP2() As Double = GetSplineLeading(intTooth + 1, 0.25)
				' JoinSplines hands back a new array through ByRef, so aP1 becomes the joined
				' trailing-plus-leading curve.
				JoinSplines(aP1, aP2)

				colEntities.Add(New SplineCI)
				Count2 += 1
				Spline1 = colEntities(colEntities.Count)
				Spline1.DB = aP1
				Spline1.Construction = False
				Spline1.Is2d = True
				Spline1.dblSimplify = 0.000001
				Spline1.intSplineNumber = Count2
				Spline1.Layer = "0"
				If blnForDXF = False Then
					If objOptions.Constrain_Involute_Sketch = True Then
						Spline1.Restraint(0) = EntitiesCI.Restraints.Fixed
					Else
						Spline1.Restraint(0) = EntitiesCI.Restraints.None
					End If


					' Each spline end starts a line that is finished when the next spline is
					' added.
					x = aP1(aP1.Length - 2)
					y = aP1(aP1.Length - 1)
					colEntities.Add(New LineCI)
					Line1 = colEntities(colEntities.Count)
					Line1.Xs = x
					Line1.Ys = y
					' The first space records its start as the point to return to when closing.
					If intTooth = intNumberOfTeeth / 2 Then
						StartX = aP1(0)
						StartY = aP1(1)
						x = aP1(aP1.Length - 2)
						y = aP1(aP1.Length - 1)
					Else
						' Count − 2 is the line left open by the previous spline; it ends at this
						' spline's start.
						Line1 = colEntities(colEntities.Count - 2)
						Line1.Xe = aP1(0)
						Line1.Ye = aP1(1)

					End If
				End If

			Next

			colEntities.Add(New SplineCI)
			Count2 += 1
			Spline1 = colEntities(colEntities.Count)
			Spline1.DB = GetSplineTrailing(intNumberOfTeeth / 2 + (intNumberOfTeeth - 2) / 4, 0.25)
			Spline1.Construction = False
			Spline1.Is2d = True
			Spline1.dblSimplify = 0.000001
			Spline1.intSplineNumber = Count2
			Spline1.Layer = "0"


			' If the last flank could not be traced, the outside curve is reset and Nothing
			' returned.
			If Spline1.DB Is Nothing Then
				GetMajorCurve(720, True, 0)
				Return Nothing
			End If

			If blnForDXF = False Then
				Line1 = colEntities(colEntities.Count - 1)
				Line1.Xe = Spline1.DB(0)
				Line1.Ye = Spline1.DB(1)
				x4 = Spline1.DB(Spline1.DB.Length - 2)
				y4 = Spline1.DB(Spline1.DB.Length - 1)
				If objOptions.Constrain_Involute_Sketch = True Then
					Spline1.Restraint(0) = EntitiesCI.Restraints.Fixed
				Else
					Spline1.Restraint(0) = EntitiesCI.Restraints.None
				End If
				' From the last flank end to (0, A): via the Y axis when the end lies at negative
				' X, directly otherwise; then along y = A to StartX and down to the first flank
				' start.
				If x4 < 0 Then
					colEntities.Add(New LineCI)
					Line1 = colEntities(colEntities.Count)
					Line1.Xs = x4
					Line1.Ys = y4
					Line1.Xe = 0
					Line1.Ye = y4
					colEntities.Add(New LineCI)
					Line1 = colEntities(colEntities.Count)
					Line1.Xs = 0
					Line1.Ys = y4
					Line1.Xe = 0
					Line1.Ye = dblA
				Else
					colEntities.Add(New LineCI)
					Line1 = colEntities(colEntities.Count)
					Line1.Xs = x4
					Line1.Ys = y4
					Line1.Xe = 0
					Line1.Ye = dblA
				End If

				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = 0
				Line1.Ys = dblA
				Line1.Xe = StartX
				Line1.Ye = dblA


				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = StartX
				Line1.Ys = dblA
				Line1.Xe = StartX
				Line1.Ye = StartY
				' Restores the outside curve without the adder for drawing and later trimming.
				GetMajorCurve(720, True, 0)
			Else
				' DXF output gets the bore circle at the origin and the outside curve at 180
				' segments, rebuilt without the adder.
				Dim myCircle As New CircleCI
				colEntities.Add(myCircle)
				myCircle.Xc = 0.0#
				myCircle.Yc = 0.0#
				myCircle.Diameter = dblBore(Nothing)
				myCircle.Layer = "0"

				Dim mySpline As New SplineCI
				colEntities.Add(mySpline)

				mySpline.DB = GetMajorCurve(180, True, 0)
				mySpline.Layer = "0"

			End If
			Return colEntities
		End Get

		Set(ByVal value As Collection)
			m_colBaseEntities = value
		End Set
	End Property
	<Browsable(False)> _
	Public ReadOnly Property myDB() As Double()
		Get
			For i As Int16 = ((intNumberOfTeeth + 1) / 2) To intNumberOfTeeth - 1

				Dim aP1() As Double = GetSplineTrailing(i, 0.25)
				Dim aP2() As Double = GetSplineLeading(i + 1, 0.25)

				If aP1 IsNot Nothing And aP2 IsNot Nothing Then
					JoinSplines(aP1, aP2)
				End If
			Next

		End Get
	End Property


	''' <summary>
	''' One-lobe version covering half the gear. It starts with the leading flank of tooth (N + 1)/2
	''' alone, then joins trailing i to leading i + 1 up to N − 1, e.g. 16 to 30 for 31 teeth. For
	''' CAD the region closes via X = 1.1·A, y = A, X = −A and the X axis back to the first flank
	''' start.
	''' </summary>
	Public Property colTeethEntities1Lobe(ByVal blnForDXF As Boolean) As Collection
		Get
			Dim Inch2 As Single = Inch
			Dim colEntities As New Collection
			Dim Line1 As New LineCI
			Dim Spline1 As SplineCI
			Dim x4 As Double, y4 As Double
			Dim x, y As Double
			Dim Count2 As Int16 = 0

			GetMajorCurve(720, True, 20.0 / 100)


			colEntities.Add(New SplineCI)
			Count2 += 1
			Spline1 = colEntities(colEntities.Count)
			Spline1.DB = GetSplineLeading((intNumberOfTeeth + 1) / 2, 0.25)
			Spline1.Construction = False
			Spline1.Is2d = True
			Spline1.dblSimplify = 0.000001
			Spline1.intSplineNumber = Count2
			Spline1.Layer = "0"
			x4 = Spline1.DB(0)
			y4 = Spline1.DB(1)
			x = Spline1.DB(Spline1.DB.Length - 2)
			y = Spline1.DB(Spline1.DB.Length - 1)
			If blnForDXF = False Then
				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = x
				Line1.Ys = y
			End If

			For intTooth As Int16 = ((intNumberOfTeeth + 1) / 2) To intNumberOfTeeth - 1
				Dim aP1() As Double = GetSplineTrailing(intTooth, 0.25)
				Dim aP2() As Double = GetSplineLeading(intTooth + 1, 0.25)

				' Flanks are joined only when both were traced.
				If aP1 IsNot Nothing And aP2 IsNot Nothing Then
					JoinSplines(aP1, aP2)
				End If
				colEntities.Add(New SplineCI)
				Count2 += 1
				Spline1 = colEntities(colEntities.Count)
				Spline1.DB = aP1
				Spline1.Construction = False
				Spline1.Is2d = True
				Spline1.dblSimplify = 0.000001
				Spline1.intSplineNumber = Count2
				Spline1.Layer = "0"
				If objOptions.Constrain_Involute_Sketch = True Then
					Spline1.Restraint(0) = EntitiesCI.Restraints.Fixed
				Else
					Spline1.Restraint(0) = EntitiesCI.Restraints.None
				End If
				x = aP1(aP1.Length - 2)
				y = aP1(aP1.Length - 1)
				If blnForDXF = False Then
					' The last pair opens no new line: its start ends the previous line and its
					' end starts the closing path.
					If intTooth = intNumberOfTeeth - 1 Then
						x = aP1(aP1.Length - 2)
						y = aP1(aP1.Length - 1)
						Line1 = colEntities(colEntities.Count - 1)
						Line1.Xe = aP1(0)
						Line1.Ye = aP1(1)
					Else
						colEntities.Add(New LineCI)
						Line1 = colEntities(colEntities.Count)
						Line1.Xs = x
						Line1.Ys = y

						' Count − 2 is the line left open before this spline was added.
						Line1 = colEntities(colEntities.Count - 2)
						Line1.Xe = aP1(0)
						Line1.Ye = aP1(1)
					End If

				End If
			Next
			If blnForDXF = False Then
				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = x
				Line1.Ys = y
				Line1.Xe = dblA * 1.1
				Line1.Ye = 0.0#

				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = dblA * 1.1
				Line1.Ys = 0.0#
				Line1.Xe = dblA * 1.1
				Line1.Ye = dblA

				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = dblA * 1.1
				Line1.Ys = dblA
				Line1.Xe = -dblA
				Line1.Ye = dblA

				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = -dblA
				Line1.Ys = dblA
				Line1.Xe = -dblA
				Line1.Ye = 0.0#


				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = -dblA
				Line1.Ys = 0.0#
				Line1.Xe = x4
				Line1.Ye = 0.0#


				' The segment up to the first flank start is added only when that start is off the
				' X axis.
				If y4 <> 0.0# Then
					colEntities.Add(New LineCI)
					Line1 = colEntities(colEntities.Count)
					Line1.Xs = x4
					Line1.Ys = 0.0#
					Line1.Xe = x4
					Line1.Ye = y4
				End If


				GetMajorCurve(720, True, 0)
			Else
				' For DXF only the short line from the X axis to the first flank start is kept,
				' plus bore and outside curve.
				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = x4
				Line1.Ys = 0.0#
				Line1.Xe = x4
				Line1.Ye = y4
				Line1.Layer = "0"

				Dim myCircle As New CircleCI
				colEntities.Add(myCircle)
				myCircle.Xc = 0.0#
				myCircle.Yc = 0.0#
				myCircle.Diameter = dblBore(Nothing)
				myCircle.Layer = "0"

				Dim mySpline As New SplineCI
				colEntities.Add(mySpline)

				mySpline.DB = GetMajorCurve(180, True, 0)
				mySpline.Layer = "0"
			End If


			Return colEntities
		End Get

		Set(ByVal value As Collection)
			m_colBaseEntities = value
		End Set
	End Property

	''' <summary>
	''' Builds separate leading and trailing splines per tooth for one two-lobe quadrant, linked by
	''' lines and closed through (0, A) along y = A like colTeethEntities2Lobes, without first
	''' enlarging the outside curve.
	''' </summary>
	<Browsable(False)> _
	Public Property colTeethEntitiesSaveforawhile As Collection
		Get
			Dim Inch2 As Single = Inch
			Dim colEntities As New Collection
			Dim Line1 As New LineCI
			Dim Spline1 As SplineCI
			Dim x4 As Double
			Dim y4 As Double
			Dim x As Double
			Dim y As Double

			For i As Int16 = intNumberOfTeeth / 2 To intNumberOfTeeth / 2 + (intNumberOfTeeth - 2) / 4
				If i <> intNumberOfTeeth / 2 Then
					colEntities.Add(New SplineCI)
					Spline1 = colEntities(colEntities.Count)
					Spline1.DB = GetSplineLeading(i, 0.25)
					Spline1.Construction = False
					Spline1.Is2d = True
					If objOptions.Constrain_Involute_Sketch = True Then
						Spline1.Restraint(0) = EntitiesCI.Restraints.Fixed
					Else
						Spline1.Restraint(0) = EntitiesCI.Restraints.None
					End If

					colEntities.Add(New LineCI)
					Line1 = colEntities(colEntities.Count)
					Line1.Xs = Spline1.DB(Spline1.DB.Length - 2)
					Line1.Ys = Spline1.DB(Spline1.DB.Length - 1)
				End If
				colEntities.Add(New SplineCI)
				Spline1 = colEntities(colEntities.Count)
				Spline1.DB = GetSplineTrailing(i, 0.25)
				Spline1.Construction = False
				Spline1.Is2d = True
				If i = intNumberOfTeeth / 2 Then
					x4 = Spline1.DB(0)
					y4 = Spline1.DB(1)
				End If

				If i <> intNumberOfTeeth / 2 Then
					Line1.Xe = Spline1.DB(0)
					Line1.Ye = Spline1.DB(1)
				End If

				x = Spline1.DB(Spline1.DB.Length - 2)
				y = Spline1.DB(Spline1.DB.Length - 1)
				If objOptions.Constrain_Involute_Sketch = True Then
					Spline1.Restraint(0) = EntitiesCI.Restraints.Fixed
				Else
					Spline1.Restraint(0) = EntitiesCI.Restraints.None
				End If
			Next

			If x < 0 Then
				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = x
				Line1.Ys = y
				Line1.Xe = 0
				Line1.Ye = y
				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = 0
				Line1.Ys = y
				Line1.Xe = 0
				Line1.Ye = dblA
			Else
				colEntities.Add(New LineCI)
				Line1 = colEntities(colEntities.Count)
				Line1.Xs = x
				Line1.Ys = y
				Line1.Xe = 0
				Line1.Ye = dblA
			End If


			colEntities.Add(New LineCI)
			Line1 = colEntities(colEntities.Count)
			Line1.Xs = 0
			Line1.Ys = dblA
			Line1.Xe = x4
			Line1.Ye = dblA


			colEntities.Add(New LineCI)
			Line1 = colEntities(colEntities.Count)
			Line1.Xs = x4
			Line1.Ys = dblA
			Line1.Xe = x4
			Line1.Ye = y4

			Return colEntities
		End Get

		Set(ByVal Value As Collection)
			m_colBaseEntities = Value

		End Set
	End Property

	''' <summary>
	''' The last point of the first array and the first of the second become their midpoint, and the
	''' rest of the second is appended; {0,0, 1,1} and {1.2,1, 2,2} give {0,0, 1.1,1, 2,2}. ByRef is
	''' needed because ReDim Preserve makes a new array.
	''' </summary>
	Public Sub JoinSplines(ByRef byrefSpline1 As Double(), Spline2 As Double())
		byrefSpline1(byrefSpline1.Length - 2) = (byrefSpline1(byrefSpline1.Length - 2) + Spline2(0)) / 2
		byrefSpline1(byrefSpline1.Length - 1) = (byrefSpline1(byrefSpline1.Length - 1) + Spline2(1)) / 2
		For xx As Int16 = 2 To Spline2.Length - 1 Step 2
			ReDim Preserve byrefSpline1(byrefSpline1.Length + 1)
			byrefSpline1(byrefSpline1.Length - 2) = Spline2(xx)
			byrefSpline1(byrefSpline1.Length - 1) = Spline2(xx + 1)
		Next

	End Sub

	<Browsable(False)> _
	Public Property colBaseEntities As Collection
		Get
			Dim BasicCircle1 As New CircleCI
			Dim Inch2 As Single = Inch
			Dim colEntities As New Collection
			Dim Spline1 As New SplineCI


			colEntities.Add(Spline1)


			Dim Line1 As New LineCI

			' The outside curve at 180 segments, rebuilt without the adder; a bore circle with
			' diameter dimension follows only when the bore is positive.
			Spline1.DB = GetMajorCurve(180, True, 0)
			If dblBore(Me) > 0.0# Then
				colEntities.Add(New CircleCI)
				BasicCircle1 = colEntities(colEntities.Count)
				BasicCircle1.Xc = 0
				BasicCircle1.Yc = 0.0#
				BasicCircle1.Zc = 0.0#
				BasicCircle1.Diameter = dblBore(Me)
				BasicCircle1.DimensionName(0) = "BoreDiameter"
				BasicCircle1.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
				' The bore dimension label is placed at (2A, 2A).
				BasicCircle1.DimX(0) = dblPitchDiameter
				BasicCircle1.DimY(0) = dblPitchDiameter
				BasicCircle1.Construction = False
				BasicCircle1.DimensionOrient(1) = EntitiesCI.DimensionOrient.Concentric
				BasicCircle1.DimensionPartner(1) = 0
			End If

			Return colEntities

		End Get


		Set(ByVal Value As Collection)


			m_colBaseEntities = Value

		End Set
	End Property

	<Browsable(False)> _
	Public ReadOnly Property colAuxiliarySketch As Collection
		Get
			Dim colEntities As New Collection
			Dim Inch2 As Single = Inch
			Dim Spline1 As New SplineCI


			colEntities.Add(Spline1)

			' Pitch curve at 120 segments, 3° apart, as construction geometry.
			Spline1.DB = GetPitchCurve(120, True)
			Spline1.Construction = True
			Return colEntities

		End Get
	End Property

	''' <summary>
	''' Offsets every sample picked by the step intPoints / iPoints, e.g. every 4th for 180, along
	''' the normal at tangent angle − π/2; positive offsets go outward, so at sample 0, angle π/2,
	''' (A, 0) moves to (A + offset, 0). Holds iPoints + 1 points.
	''' </summary>
	Private Function CalcOffsets(iPoints As Int16, myOffset As Double) As Double()
		Dim arrPath(iPoints * 2 + 1) As Double

		Dim e As Int16 = 0

		If intPoints = 0 Then
			Return Nothing
		End If


		For xx As Int16 = 0 To intPoints Step intPoints / iPoints

			arrPath(e + 0) = dblX(xx) + Math.Cos(Me(xx) - Math.PI / 2) * myOffset
			arrPath(e + 1) = dblY(xx) - Math.Sin(Me(xx) - Math.PI / 2) * myOffset
			e += 2
		Next

		Return arrPath
	End Function
	<Category("b Part Modeling")> _
	<Description("Sets the measurement units for the component, select inches or millimeters.")> _
   Public Overrides Property Units As ciUnits
		Get
			Return m_intUnits
		End Get

		Set(ByVal value As ciUnits)
			' Stored lengths are converted first so the rebuild uses the new unit.
			SwitchUnits(value)
			Recalculate()
		End Set
	End Property
	''' <summary>
	''' Scales A, B, backlash, thickness and bore by 25.4; picking the current unit does nothing.
	''' Diametral pitch is not scaled here, since CalculateXY derives it again from the curve
	''' length.
	''' </summary>
	Sub SwitchUnits(Value As ciUnits)
		If Value = Units Then Exit Sub
		m_intUnits = Value
		' m_intUnits is already set, so Units reports the new unit: inches divide, anything else
		' multiplies.
		If Units = ciUnits.Inches Then
			m_dblA /= 25.4
			m_dblB /= 25.4
			m_dblBacklash /= 25.4
			m_dblThickness /= 25.4
			dblBore(Me) = dblBore(Me) / 25.4#
		Else
			m_dblA *= 25.4
			m_dblB *= 25.4
			m_dblBacklash *= 25.4
			m_dblThickness *= 25.4
			dblBore(Me) = dblBore(Me) * 25.4#
		End If
	End Sub
End Class
